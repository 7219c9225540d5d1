' A dialog that gathers settings for packing a portal into a portal pack file, shows the selected
' configurations and their tables, and then hands everything to a PackStateMachine that does the
' assembly. A caller first passes the source portal to SetPortal, which fills the configuration
' list and then the table list. Changes to the check boxes or to the shallow option restart a
' short timer, which rebuilds the table list once, on the UI thread. ValidatePack runs after each
' edit and shows the OK status-bar button only when the form is complete. Pressing OK copies the
' form into a new state machine and starts it, and the machine's events then drive the status bar
' until the pack ends.
Imports System.IO
Imports System.Web


Imports System.Windows.Forms
Imports System.ComponentModel
Imports beldaVan.PortalPacks
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Infragistics.Win.UltraWinEditors

Public Class PackPortal

    ''' <summary>
    ''' Both timers get the form as SynchronizingObject, so their Elapsed handlers run on the UI
    ''' thread and can touch controls. _LoadingInterface starts True so that check changes made
    ''' while SetPortal fills the list do not start the refresh timer.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()
        Me._timer.SynchronizingObject = Me
        Me._Ptimer.SynchronizingObject = Me
        _LoadingInterface = True
    End Sub


#Region " Private Declarations "
    ''' <summary>
    ''' True from construction until the form is first activated. While True, check-box and option
    ''' changes skip the deferred table refresh.
    ''' </summary>
    Private _LoadingInterface As Boolean = False
    Friend WithEvents objAppEvents As New AppEvent
    ''' <summary>
    ''' Declared WithEvents so that the ProgressEvent, StartPack, PackEvent, EndPack and
    ''' SetStatusStep handlers below stay attached when the OK button replaces this instance.
    ''' </summary>
    Private WithEvents pPack As New PortalPacks.Pack.PackStateMachine
    ''' <summary>
    ''' Debounce timer for rebuilding the table list. It is only enabled after its interval has been
    ''' set to 200 ms, and its Elapsed handler disables it, so it fires once per burst of changes.
    ''' </summary>
    Private WithEvents _timer As New System.Timers.Timer(5000)
    ''' <summary>
    ''' The last message SetProgress wrote to the Content panel, kept so that a repeated message is
    ''' not written again.
    ''' </summary>
    Private tMessage As String = ""
    ''' <summary>
    ''' One-shot timer that clears the status caption four seconds after SetCaptionBar, unless the
    ''' caption is sticky.
    ''' </summary>
    Private WithEvents _Ptimer As New System.Timers.Timer

#End Region


#Region " Private Functions "
    ''' <summary>
    ''' Resets the entry fields and builds the columns of both lists. It also hides the progress, OK
    ''' and step panels until there is something to show.
    ''' </summary>
    Private Sub SetInterface()

        Me.txtTitle.Text = ""
        Me.txtPath.Text = ""
        Me._txtPassword = ""
        Me.cboPages.Text = "Required Pages"
        Me.txtNotes.Text = ""


        Me.lsvConfigs.CheckBoxes = True
        Me.lsvConfigs.GridLines = True
        Me.lsvConfigs.Columns.Clear()
        Me.lsvConfigs.View = View.Details
        ' The title column takes the list width minus the 90 pixels given to the page-count
        ' column.
        Me.lsvConfigs.Columns.Add("QuickPack", Me.lsvConfigs.Width - 90, HorizontalAlignment.Left)
        Me.lsvConfigs.Columns.Add("Required Pages", 90, HorizontalAlignment.Center)

        Me.lsvTables.GridLines = True
        Me.lsvTables.Columns.Clear()
        Me.lsvTables.View = View.Details
        ' The Table column is sized from the configuration list's width, less 200 pixels. That
        ' covers the 190 pixels taken by the three fixed columns after it.
        Me.lsvTables.Columns.Add("Table", Me.lsvConfigs.Width - 200, HorizontalAlignment.Left)
        Me.lsvTables.Columns.Add("Pack", 70, HorizontalAlignment.Left)
        Me.lsvTables.Columns.Add("Current", 60, HorizontalAlignment.Center)
        Me.lsvTables.Columns.Add("Total", 60, HorizontalAlignment.Center)

        Me.sbPack.Panels("Progress").Visible = False
        Me.sbPack.Panels("OK").Visible = False
        Me.sbPack.Panels("Step").Visible = False

        Me.sbPack.Panels("Content").Text = "Assemble portal pack"
    End Sub
    ''' <summary>
    ''' Loads a portal into the form. If Title is empty, the portal's own title is used. The result
    ''' is False if anything throws, and otherwise it is whatever setTables returns.
    ''' </summary>
    Public Function SetPortal(ByRef aPM As Factory.Portal.PortalMaster, Optional ByVal Title As String = "") As Boolean
        SetPortal = True

        Try
            SetInterface()

            ' Kept for the OK button, which reads the web directory, ID, connection string and
            ' GUID from this portal.
            Me.sourcePM = aPM

            If Title.Length = 0 Then
                Me.txtTitle.Text = aPM.Title
            Else
                Me.txtTitle.Text = Title
            End If

            Dim lsvItem As ListViewItem
            Dim lsvSub As ListViewItem.ListViewSubItem
            Dim pConfig As Factory.Configuration.Configuration
            Me.lsvConfigs.Items.Clear()

            For Each pConfig In aPM.Configuration


                ' Each row's Tag holds its configuration object, which setTables and the OK
                ' handler read back. The second column shows CountPages(1), and the check box
                ' starts from the configuration's Release flag.
                lsvItem = Me.lsvConfigs.Items.Add(New ListViewItem(pConfig.Title))
                lsvItem.Tag = pConfig
                lsvSub = lsvItem.SubItems.Add(New ListViewItem.ListViewSubItem(lsvItem, pConfig.CountPages(1)))
                lsvItem.Checked = pConfig.Release
            Next
            ' Called directly here because _LoadingInterface is still True, so the check changes
            ' above did not schedule a refresh.
            SetPortal = setTables()

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Rebuilds the table list from the checked configurations. Each table's Clone comparison type
    ''' and the shallow/deep option decide whether the table is listed as included, in black with a
    ''' Tag and record count, or as not included, in red for Remove or gray otherwise, with zero
    ''' counts. It returns True unless an exception is published, and it restores the cursor on both
    ''' paths.
    ''' </summary>
    Private Function setTables() As Boolean
        setTables = True

        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Dim lsvItem As ListViewItem
            Dim lsvSub As ListViewItem.ListViewSubItem
            Dim pConfig As Factory.Configuration.Configuration
            Dim pTable As Factory.Configuration.Table
            Dim aProgress As Integer

            SyncLock Me
                Me.lsvTables.Items.Clear()
                For Each lsvItem In Me.lsvConfigs.Items
                    ' Counts every configuration, checked or not, so the progress bar moves toward
                    ' lsvConfigs.Items.Count. For example, with three configurations, the tables
                    ' of the second one report progress 2 of 3.
                    aProgress += 1
                    If lsvItem.Checked = False Then
                        'ignore unchecked items
                    Else
                        pConfig = lsvItem.Tag
                        'Expand all tables in the tables collection
                        For Each pTable In pConfig.Parent.Parent.Parent.DefaultPortal.Configuration.Configurations(pConfig.Name).Tables
                            ' Shallow packs include only Mandatory and RecreateReleaseData tables.
                            ' Deep packs, in the Else branch, also include Ignore, AddDeleteUpdate
                            ' and AddAlways.
                            If rdoShallow.Checked = True Then
                                Select Case pTable.Clone
                                    Case Microsoft.ApplicationBlocks.Updater.ComparisonTypes.Mandatory, Microsoft.ApplicationBlocks.Updater.ComparisonTypes.RecreateReleaseData
                                        '
                                        Dim lsvItemTable As ListViewItem = Me.lsvTables.Items.Add(New ListViewItem(pTable.Title))
                                        ' Only included rows get a Tag. Red and gray rows keep a
                                        ' Nothing Tag and show 0 for both Current and Total.
                                        lsvItemTable.Tag = pTable
                                        lsvSub = lsvItemTable.SubItems.Add(New ListViewItem.ListViewSubItem(lsvItemTable, pConfig.Name))
                                        lsvSub = lsvItemTable.SubItems.Add(New ListViewItem.ListViewSubItem(lsvItemTable, 0))
                                        ' Reading the record count here costs time for each table,
                                        ' which is why the progress bar is updated per table and
                                        ' the wait cursor is shown.
                                        lsvSub = lsvItemTable.SubItems.Add(New ListViewItem.ListViewSubItem(lsvItemTable, pTable.CountRecords))

                                    Case Microsoft.ApplicationBlocks.Updater.ComparisonTypes.Remove
                                        'Check if we need to add it
                                        Dim lsvItemTable As ListViewItem = Me.lsvTables.Items.Add(New ListViewItem(pTable.Title))
                                        lsvItemTable.ForeColor = Color.Red
                                        lsvSub = lsvItemTable.SubItems.Add(New ListViewItem.ListViewSubItem(lsvItemTable, pConfig.Name))
                                        lsvSub = lsvItemTable.SubItems.Add(New ListViewItem.ListViewSubItem(lsvItemTable, 0))
                                        lsvSub = lsvItemTable.SubItems.Add(New ListViewItem.ListViewSubItem(lsvItemTable, 0))

                                    Case Else ' Ignore, AddDeleteUpdate, AddAlways
                                        'Check if we need to add it
                                        Dim lsvItemTable As ListViewItem = Me.lsvTables.Items.Add(New ListViewItem(pTable.Title))
                                        lsvItemTable.ForeColor = Color.Gray
                                        lsvSub = lsvItemTable.SubItems.Add(New ListViewItem.ListViewSubItem(lsvItemTable, pConfig.Name))
                                        lsvSub = lsvItemTable.SubItems.Add(New ListViewItem.ListViewSubItem(lsvItemTable, 0))
                                        lsvSub = lsvItemTable.SubItems.Add(New ListViewItem.ListViewSubItem(lsvItemTable, 0))

                                End Select
                            Else
                                Select Case pTable.Clone
                                    Case Microsoft.ApplicationBlocks.Updater.ComparisonTypes.Mandatory, _
                                         Microsoft.ApplicationBlocks.Updater.ComparisonTypes.Ignore, _
                                         Microsoft.ApplicationBlocks.Updater.ComparisonTypes.AddDeleteUpdate, _
                                         Microsoft.ApplicationBlocks.Updater.ComparisonTypes.AddAlways, _
                                         Microsoft.ApplicationBlocks.Updater.ComparisonTypes.RecreateReleaseData
                                        '
                                        Dim lsvItemTable As ListViewItem = Me.lsvTables.Items.Add(New ListViewItem(pTable.Title))
                                        lsvItemTable.Tag = pTable
                                        lsvSub = lsvItemTable.SubItems.Add(New ListViewItem.ListViewSubItem(lsvItemTable, pConfig.Name))
                                        lsvSub = lsvItemTable.SubItems.Add(New ListViewItem.ListViewSubItem(lsvItemTable, 0))
                                        lsvSub = lsvItemTable.SubItems.Add(New ListViewItem.ListViewSubItem(lsvItemTable, pTable.CountRecords))
                                    Case Microsoft.ApplicationBlocks.Updater.ComparisonTypes.Remove
                                        'Check if we need to add it
                                        Dim lsvItemTable As ListViewItem = Me.lsvTables.Items.Add(New ListViewItem(pTable.Title))
                                        lsvItemTable.ForeColor = Color.Red
                                        lsvSub = lsvItemTable.SubItems.Add(New ListViewItem.ListViewSubItem(lsvItemTable, pConfig.Name))
                                        lsvSub = lsvItemTable.SubItems.Add(New ListViewItem.ListViewSubItem(lsvItemTable, 0))
                                        lsvSub = lsvItemTable.SubItems.Add(New ListViewItem.ListViewSubItem(lsvItemTable, 0))

                                    Case Else
                                        'Check if we need to add it
                                        Dim lsvItemTable As ListViewItem = Me.lsvTables.Items.Add(New ListViewItem(pTable.Title))
                                        lsvItemTable.ForeColor = Color.Gray
                                        lsvSub = lsvItemTable.SubItems.Add(New ListViewItem.ListViewSubItem(lsvItemTable, pConfig.Name))
                                        lsvSub = lsvItemTable.SubItems.Add(New ListViewItem.ListViewSubItem(lsvItemTable, 0))
                                        lsvSub = lsvItemTable.SubItems.Add(New ListViewItem.ListViewSubItem(lsvItemTable, 0))

                                End Select
                            End If
                            Me.SetProgress(aProgress, pTable.Title & " reading record counts", Me.lsvConfigs.Items.Count, False)

                        Next
                    End If
                Next
            End SyncLock
            ' Passing Record equal to Total falls into SetProgress's Case Else, which hides the
            ' bar and leaves the final message showing.
            Me.SetProgress(Me.lsvConfigs.Items.Count, "Completed reading record counts", Me.lsvConfigs.Items.Count, False)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Return False
        End Try
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Function
#End Region


#Region " Properties "
    Private _txtPassword As String = ""
    ''' <summary>
    ''' Read-only to outside code. The only way to set it is cmdPassword, and the OK handler copies
    ''' it into the pack configuration.
    ''' </summary>
    Public ReadOnly Property txtPassword() As String
        Get
            Return _txtPassword
        End Get

    End Property
#End Region


    ''' <summary>
    ''' Set by the Cancel button while a pack is running. ProgressEvent reads it, and EndPack clears
    ''' it so the next run does not start out cancelled.
    ''' </summary>
    Private CancelMe As Boolean = False

#Region " Private Event Handlers "
    Private sourcePM As Factory.Portal.PortalMaster

    ''' <summary>
    ''' A fresh GUID is generated each time the form loads, and the author comes from the license
    ''' information of the state machine created when the field was set up.
    ''' </summary>
    Private Sub PackPortal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me._timer.Enabled = False
        ' Sorts the table list by its first column, the table title, at first.
        Me.lsvTables.ListViewItemSorter = New ListViewItemComparer(0)
        Me.lsvTables.Sort()
        ValidatePack()

        Me.txtAuthor.Text = Me.pPack.Configuration.LicenseInfo.AbsoluteUser
        Me.txtGUID.Text = System.Guid.NewGuid.ToString
    End Sub

    ''' <summary>
    ''' Shows the OK button only when four things are true: the path is non-empty, the path's folder
    ''' exists, the title is non-empty, and at least one configuration is checked. For example, with
    ''' a valid path and title but no checked rows, aCount stays 0 and OK is hidden.
    ''' </summary>
    Private Sub ValidatePack()

        Dim aOk As Boolean = True
        Dim lsvItem As ListViewItem
        Dim aCount As Integer = 0
        Try

            If Me.txtPath.Text.Length = 0 Then
                aOk = False
            ElseIf System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(Me.txtPath.Text)) = False Then
                aOk = False
            End If

            If Me.txtTitle.Text.Length = 0 Then aOk = False


            For Each lsvItem In Me.lsvConfigs.Items
                If lsvItem.Checked = True Then
                    aCount += 1
                End If
            Next
            If aCount = 0 Then aOk = False

        Catch ex As Exception
            ' Any exception from the checks is published, and the OK visibility is then set from
            ' aOk as it stood when the exception was thrown.
            ExceptionManager.Publish(ex)
        End Try
        ' Errors from setting the panel's visibility are swallowed without being published.
        Try
            Me.sbPack.Panels("OK").Visible = aOk

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The button works as a toggle. With no password it asks for one and relabels itself if one is
    ''' given. An empty answer, which is what InputBox returns on Cancel, leaves the password unset.
    ''' With a password already set, it clears it.
    ''' </summary>
    Private Sub cmdPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPassword.Click
        If Me._txtPassword.Length = 0 Then
            Me._txtPassword = InputBox("Please enter a password to provide basic security for your portalpack", "PortalPack Encryption")
            If Me._txtPassword.Length <> 0 Then Me.cmdPassword.Text = "Clear Password"
        Else
            'Remove the password
            Me._txtPassword = ""
            Me.cmdPassword.Text = "Set Password"
        End If
        Me.ValidatePack()
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click

        ' Makes sure the default PortalPacks folder exists under the application base directory
        ' before offering it to the dialog.
        If System.IO.Directory.Exists(System.AppDomain.CurrentDomain.BaseDirectory & "PortalPacks") = False Then
            System.IO.Directory.CreateDirectory(System.AppDomain.CurrentDomain.BaseDirectory & "PortalPacks")
        End If
        Me.SaveFileDialog1.DefaultExt = "ppk"
        ' The starting folder comes from the per-user setting store through GetSetting and falls
        ' back to the PortalPacks folder.
        Me.SaveFileDialog1.InitialDirectory = GetSetting("beldaVan", "SavePath", "PortalPackFile", System.AppDomain.CurrentDomain.BaseDirectory & "PortalPacks")

        Me.SaveFileDialog1.AddExtension = True
        Me.SaveFileDialog1.Filter = "PortalPack files (*.ppk)|*.ppk|All files (*.*)|*.*"
        Me.SaveFileDialog1.FilterIndex = 1
        Me.SaveFileDialog1.Title = "Enter a PortalPack to create"
        If Me.SaveFileDialog1.ShowDialog = DialogResult.OK Then
            Me.txtPath.Text = Me.SaveFileDialog1.FileName
        End If
        Me.ValidatePack()
    End Sub

    ''' <summary>
    ''' ItemCheck is raised before the check state changes. Deferring the rebuild through the timer
    ''' lets setTables see the new state, and repeated clicks within 200 ms restart the timer so the
    ''' list is rebuilt only once.
    ''' </summary>
    Private Sub lsvConfigs_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lsvConfigs.ItemCheck
        If Me._LoadingInterface = False Then
            If Me._timer.Enabled = True Then Me._timer.Enabled = False
            Me._timer.Interval = 200
            Me._timer.Enabled = True
        End If
        ValidatePack()
    End Sub

    Private Sub lsvTables_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lsvTables.ColumnClick
        ' Columns 2 and 3 hold the Current and Total numbers and get ListViewItemComparerInt. The
        ' title and pack columns, 0 and 1, get ListViewItemComparer.
        If e.Column > 1 Then
            Me.lsvTables.ListViewItemSorter = New ListViewItemComparerInt(e.Column)
        Else
            Me.lsvTables.ListViewItemSorter = New ListViewItemComparer(e.Column)

        End If

        Me.lsvTables.Sort()
    End Sub
    ''' <summary>
    ''' Shallow and deep packs list different tables, so switching modes schedules the same
    ''' debounced rebuild as a check change.
    ''' </summary>
    Private Sub rdoShallow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoShallow.CheckedChanged

        If Me._LoadingInterface = False Then
            If Me._timer.Enabled = True Then Me._timer.Enabled = False
            Me._timer.Interval = 200
            Me._timer.Enabled = True
        End If

        ValidatePack()
    End Sub
    Private Sub _timer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _timer.Elapsed
        ' Because AutoReset is left at its default, the timer would keep firing. Turning it off
        ' here makes each scheduled rebuild run once.
        If Me._timer.Enabled = True Then
            Me._timer.Enabled = False
            setTables()
        End If
    End Sub

    Private Sub chkIncludeFiles_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIncludeFiles.CheckedChanged
        ValidatePack()
    End Sub
    ''' <summary>
    ''' Updates the status-bar message and progress bar. Record 0 hides the bar. A record below
    ''' Total shows the bar at Record out of Total. Any other value hides it with Value set to
    ''' Total. Cancel is not changed here, because pPack_ProgressEvent sets it before the call.
    ''' </summary>
    Private Sub SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        Try
            Me.sbPack.Refresh()

            ' VB reads this as (aMessage = tMessage) = False, so the message is replaced only when
            ' it differs from the last one and is non-empty. The icon is reset to index 0 at the
            ' same time.
            If aMessage = Me.tMessage = False And aMessage.Length <> 0 Then
                Me.tMessage = aMessage
                Me.sbPack.Panels("Content").Appearance.Image = 0
                Me.sbPack.Panels("Content").Text = aMessage
            End If
            ' The minimum is set before Maximum and Value so the value always falls inside the
            ' range. For example, Record 5 and Total 20 shows the bar at 5 of 20.
            Me.sbPack.Panels("Progress").ProgressBarInfo.Minimum = 0
            Select Case Record
                Case 0
                    Me.sbPack.Panels("Progress").Visible = False
                Case Is < Total
                    Me.sbPack.Panels("Progress").Visible = True
                    Me.sbPack.Panels("Progress").ProgressBarInfo.Maximum = Total
                    Me.sbPack.Panels("Progress").ProgressBarInfo.Value = Record
                Case Else
                    Me.sbPack.Panels("Progress").Visible = False
                    Me.sbPack.Panels("Progress").ProgressBarInfo.Maximum = Total
                    Me.sbPack.Panels("Progress").ProgressBarInfo.Value = Total

            End Select

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Shows aTitle in the status bar with an icon chosen by entry type, and records it in
    ''' objAppEvents. Warning, Error and FailureAudit are also published as exceptions. Non-sticky
    ''' captions are cleared by _Ptimer after four seconds, and a message box is shown only when
    ''' asked for.
    ''' </summary>
    Friend Sub SetCaptionBar(ByVal aTitle As String, Optional ByVal type As EventLogEntryType = EventLogEntryType.Information, Optional ByVal ShowMessageBox As Boolean = False, _
                                  Optional ByVal aCaption As String = "Application Manager", Optional ByVal aButtons As MessageBoxButtons = MessageBoxButtons.OK, _
                                  Optional ByVal anIcon As MessageBoxIcon = MessageBoxIcon.None, Optional ByVal Sticky As Boolean = False)

        If Me._Ptimer Is Nothing Then
            Me._Ptimer = New System.Timers.Timer(New TimeSpan(0, 0, 4).TotalMilliseconds)
        End If
        Me._Ptimer.Interval = New TimeSpan(0, 0, 4).TotalMilliseconds
        Me._Ptimer.AutoReset = False
        ' The timer is switched off before the new caption is shown so that turning it on again
        ' below restarts the full four seconds, instead of an earlier countdown clearing this
        ' caption.
        If Me._Ptimer.Enabled = True Then
            Me._Ptimer.Enabled = False
        End If

        Me.sbPack.Panels("Content").Text = aTitle
        Select Case type

            Case EventLogEntryType.Information
                Me.sbPack.Panels("Content").Appearance.Image = 0
            Case EventLogEntryType.SuccessAudit
                Me.sbPack.Panels("Content").Appearance.Image = 1
            Case EventLogEntryType.Warning
                Me.sbPack.Panels("Content").Appearance.Image = 2
            Case EventLogEntryType.Error
                Me.sbPack.Panels("Content").Appearance.Image = 3
            Case EventLogEntryType.FailureAudit
                Me.sbPack.Panels("Content").Appearance.Image = 4

        End Select
        Me.sbPack.Refresh()
        Me.objAppEvents.AddEvent(aTitle, type)
        If type = EventLogEntryType.Information Or type = EventLogEntryType.SuccessAudit Then
            'Don't notify background warnings
        Else
            ExceptionManager.Publish(New System.Exception(aTitle))
        End If
        If Sticky = False Then
            Me._Ptimer.Enabled = True
        Else
            ' Sticky captions leave the timer off and stay until the next caption replaces them.
            Me._Ptimer.Enabled = False
        End If
        If ShowMessageBox = True Then MessageBox.Show(Me, aTitle, aCaption, aButtons, anIcon)
    End Sub

    Private Sub _Ptimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _Ptimer.Elapsed
        Me.sbPack.Panels("Content").Text = ""
        ' Index -1 lies outside the 0 to 4 range that SetCaptionBar uses, so the icon is dropped
        ' along with the text.
        Me.sbPack.Panels("Content").Appearance.Image = -1
    End Sub

    Private Sub pPack_ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles pPack.ProgressEvent
        ' Cancel is ByRef, so setting it here passes a pending Cancel click back to the state
        ' machine on its next progress report.
        Cancel = Me.CancelMe
        SetProgress(Record, aMessage, Total, Cancel)
    End Sub

    Private Sub pPack_StartPack() Handles pPack.StartPack
        ' The tabs stay disabled while a pack runs. The Cancel button uses that state to tell a
        ' running pack from an idle dialog.
        Me.tabMain.Enabled = False
        Me.sbPack.Panels("OK").Visible = False
        Me.sbPack.Panels("Step").Visible = True

        Me.SetCaptionBar("Starting pack assembly.", EventLogEntryType.Information, , "Pack Manager", , , False)
    End Sub

    Private Sub pPack_PackEvent(ByVal IsAnError As Boolean, ByVal e As beldaVan.PortalPacks.PortalPackEventArgs) Handles pPack.PackEvent
        If IsAnError = True Then
            Me.objAppEvents.AddEvent(e.Message, EventLogEntryType.Error)
        Else
            Me.objAppEvents.AddEvent(e.Message, EventLogEntryType.Information)
        End If
    End Sub

    ''' <summary>
    ''' Restores the form after a run. The Cancel panel shows Ok or Error as the outcome, the wait
    ''' cursor set by the OK button is cleared, and the cancel flag is reset.
    ''' </summary>
    Private Sub pPack_EndPack(ByVal Success As Boolean) Handles pPack.EndPack
        Me.tabMain.Enabled = True
        If Success = True Then
            Me.sbPack.Panels("OK").Visible = True
            Me.sbPack.Panels("Step").Visible = False
            Me.sbPack.Panels("Cancel").Text = "Ok"
        Else
            Me.sbPack.Panels("OK").Visible = False
            Me.sbPack.Panels("Step").Visible = False
            Me.sbPack.Panels("Cancel").Text = "Error"
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelMe = False
    End Sub

    Private Sub pPack_SetStatusStep(ByVal index As Integer, ByVal OverrideTitle As String) Handles pPack.SetStatusStep
        Me.sbPack.Panels("Step").Text = index
        ' Step titles are sticky, so they stay visible until the next step or message replaces
        ' them.
        SetCaptionBar(OverrideTitle, , , "Application Manager", , , True)
    End Sub

    Private Sub sbPack_ButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinStatusBar.PanelEventArgs) Handles sbPack.ButtonClick

        Select Case e.Panel.Key
            Case "OK"
                Try
                    ' A new state machine is made for each run, so no settings or PackInfo entries
                    ' carry over from an earlier run. Because pPack is declared WithEvents, the
                    ' event handlers move to the new instance.
                    pPack = New PortalPacks.Pack.PackStateMachine

                    pPack.Configuration.InstallDirectory = IO.Path.GetDirectoryName(Me.txtPath.Text)
                    pPack.Configuration.PortalPack = Me.txtPath.Text
                    pPack.Configuration.WebDirectory = Me.sourcePM.WebDirectory
                    pPack.Configuration.PortalID = Me.sourcePM.ID
                    pPack.Configuration.Major = Me.numMajor.Value
                    pPack.Configuration.Minor = Me.numMinor.Value
                    pPack.Configuration.Revision = Me.numRevision.Value
                    pPack.Configuration.ConnectionString = Me.sourcePM.Configuration.ConnectionString
                    pPack.Configuration.ForceInstall = True
                    pPack.Configuration.IncludeFiles = Me.chkIncludeFiles.Checked
                    ' Only the exact texts "All Pages" and "Required Pages" are recognized. Any
                    ' other combo text, typed or selected, packs no pages.
                    Select Case Me.cboPages.Text
                        Case "All Pages"
                            pPack.Configuration.IncludePages = Pack.eIncludePages.AllPages
                        Case "Required Pages"
                            pPack.Configuration.IncludePages = Pack.eIncludePages.RequiredPages
                        Case Else
                            pPack.Configuration.IncludePages = Pack.eIncludePages.NoPages
                    End Select
                    pPack.Configuration.IsShallow = Me.rdoShallow.Checked
                    pPack.Configuration.Notes = Me.txtNotes.Text
                    pPack.Configuration.PackGUID = Me.txtGUID.Text
                    pPack.Configuration.Password = Me.txtPassword
                    pPack.Configuration.PortalGUID = sourcePM.PortalGUID
                    pPack.Configuration.Title = Me.txtTitle.Text
                    pPack.Configuration.Author = Me.txtAuthor.Text
                    pPack.Configuration.PublishDate = Now

                    Dim LsvLine As System.Windows.Forms.ListViewItem
                    Dim pConfig As Factory.Configuration.Configuration
                    Dim pItem As PortalPacks.ConfigItem
                    ' Each checked configuration becomes a ConfigItem in PackInfo, keyed by the
                    ' configuration's name.
                    For Each LsvLine In Me.lsvConfigs.Items
                        If LsvLine.Checked Then
                            pConfig = LsvLine.Tag
                            pItem = New PortalPacks.ConfigItem(pConfig.Name, pConfig.Title, pConfig.qpGUID, pConfig.Major, pConfig.Minor, pConfig.Revision)
                            pItem.IDConfig = pConfig.ID
                            pItem.MasterID = pConfig.MasterID
                            pPack.Configuration.PackInfo.Add(pItem, pConfig.Name)
                        End If
                    Next

                    Me.Cursor = Cursors.WaitCursor

                    ' The wait cursor set above is cleared in EndPack, or in the Catch below if
                    ' Start throws.
                    pPack.Start()
                    sbPack.Panels("OK").Visible = False
                    sbPack.Panels("OK").Text = "Pack"
                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    ExceptionManager.Publish(ex)
                    ' Showing OK again after a failure lets the user retry without reopening the
                    ' form.
                    sbPack.Panels("OK").Visible = True

                End Try
            Case "Cancel"
                ' Tabs are enabled only when no pack is running, so Cancel closes the dialog then.
                ' During a run it only raises CancelMe.
                If Me.tabMain.Enabled = True Then
                    Me.DialogResult = DialogResult.Cancel
                Else
                    Me.CancelMe = True
                End If
        End Select

    End Sub
    Private Sub PackPortal_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' The first activation after SetPortal ends the loading phase, and from then on check
        ' changes schedule table rebuilds.
        Me._LoadingInterface = False
    End Sub
#End Region

    Private Sub cboPages_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPages.SelectedValueChanged
        Me.ValidatePack()
    End Sub
End Class
