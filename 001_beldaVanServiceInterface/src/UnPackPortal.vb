Option Strict Off
Option Explicit On 
Imports System.ComponentModel
Imports beldaVan.API.Generic
Imports beldaVan.API.Tools
Imports beldaVan.Factory
Imports beldaVan.PortalPacks

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Public Class UnPackPortal

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Collects the unpack machine's messages as Error or Information entries; see uPack_PackEvent.
    ''' </summary>
    Friend WithEvents objAppEvents As New AppEvent()


    Private WithEvents uPack As UnPack.UnPackStateMachine
    Private WithEvents lPack As StatesMachines.PackStateMachine
    ''' <summary>
    ''' True while lPack is reading a pack into the lists; ValidatePack does nothing while it is
    ''' set, and lPack_Finished clears it.
    ''' </summary>
    Private ReadingInfo As Boolean = False

#Region "UnPackStateMachine"
    ''' <summary>
    ''' Cancel is passed back ByRef to the unpack machine, so setting CancelMe from the Cancel panel
    ''' is how a running unpack is asked to stop.
    ''' </summary>
    Private Sub uPack_ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles uPack.ProgressEvent
        Cancel = CancelMe
        SetProgress(Record, aMessage, Total, Cancel)
    End Sub

    Private Sub pPack_StartPack() Handles uPack.StartUnPack
        ' Disabling tabMain also marks the unpack as running; the Cancel panel handler reads
        ' tabMain.Enabled to choose between closing the dialog and setting CancelMe.
        tabMain.Enabled = False
        With sbPack
            With .Panels.Item("OK")
                .Visible = False
            End With
            With .Panels.Item("Step")
                .Visible = True
            End With
        End With
        SetCaptionBar("Starting unpack assembly.", EventLogEntryType.Information, False, "Pack Manager", MessageBoxButtons.OK, MessageBoxIcon.None, False)
    End Sub

    ''' <summary>
    ''' The Cancel panel text is set to "Ok" or "Error" here, and the Cancel handler turns that text
    ''' into the dialog result, so pressing it after a run closes the form with OK or Cancel.
    ''' </summary>
    Private Sub pPack_EndPack(ByVal Success As Boolean) Handles uPack.EndUnPack
        Cursor = Cursors.Default
        tabMain.Enabled = True
        If Success Then
            With sbPack
                With .Panels.Item("OK")
                    .Visible = False
                End With
                With .Panels.Item("Step")
                    .Visible = False
                End With
                With .Panels.Item("Cancel")
                    .Text = "Ok"
                End With
            End With
        Else
            With sbPack
                With .Panels.Item("OK")
                    .Visible = False
                End With
                With .Panels.Item("Step")
                    .Visible = False
                End With
                With .Panels.Item("Cancel")
                    .Text = "Error"
                End With
            End With
        End If
        ' Resets the cancel request so that a later run does not stop at its first progress event.
        CancelMe = False
    End Sub

    Private Sub pPack_SetStatusStep(ByVal index As Integer, ByVal OverrideTitle As String) Handles uPack.SetStatusStep
        With sbPack
            With .Panels.Item("Step")
                .Text = index
            End With
        End With
        ' The step caption is sticky, so it stays until the next caption replaces it instead of
        ' clearing after the timer.
        SetCaptionBar(OverrideTitle, EventLogEntryType.Information, , , , , True)
    End Sub

    Private Sub uPack_PackEvent(ByVal IsAnError As Boolean, ByVal e As PortalPackEventArgs) Handles uPack.PackEvent
        If IsAnError Then
            objAppEvents.AddEvent(e.Message, EventLogEntryType.Error)
        Else
            objAppEvents.AddEvent(e.Message, EventLogEntryType.Information)
        End If
    End Sub
#End Region

#Region "Source Selections"
    Private WithEvents _Ptimer As System.Timers.Timer
    Private tMessage As String
    ''' <summary>
    ''' Record 0 hides the bar; a Record below Total shows it, so Record 5 with Total 20 draws a
    ''' visible bar at 5 of 20; a Record of Total or more hides it with Value set to Total. Case 0
    ''' is tested first, so Record 0 hides the bar even when Total is 0.
    ''' </summary>
    Private Sub SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean)
        Try
            sbPack.Refresh()
            With sbPack

                ' tMessage keeps the last text shown, so the Content panel is rewritten only when
                ' a new non-empty message arrives; an empty message keeps the current text.
                If aMessage <> tMessage And aMessage.Length <> 0 Then
                    tMessage = aMessage
                    sbPack.Panels.Item("Content").Appearance.Image = 0
                    sbPack.Panels.Item("Content").Text = aMessage
                End If

                sbPack.Panels.Item("Progress").ProgressBarInfo.Minimum = 0
                Select Case Record
                    Case 0
                        .Panels.Item("Progress").Visible = False
                    Case Is < Total
                        .Panels.Item("Progress").Visible = True
                        .Panels.Item("Progress").ProgressBarInfo.Maximum = Total
                        .Panels.Item("Progress").ProgressBarInfo.Value = Record
                    Case Else
                        .Panels.Item("Progress").Visible = False
                        .Panels.Item("Progress").ProgressBarInfo.Maximum = Total
                        .Panels.Item("Progress").ProgressBarInfo.Value = Total
                End Select
            End With
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Writes aTitle to the Content panel with an icon chosen by the entry type, and unless Sticky
    ''' is set it starts a one-shot 4 second timer that clears the panel again. Types other than
    ''' Information and SuccessAudit are also published to the exception manager, and the message
    ''' box is shown last.
    ''' </summary>
    Friend Sub SetCaptionBar(ByVal aTitle As String, Optional ByVal type As System.Diagnostics.EventLogEntryType = EventLogEntryType.Information, Optional ByVal ShowMessageBox As Boolean = False, Optional ByVal aCaption As String = "Application Manager", Optional ByVal aButtons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal anIcon As MessageBoxIcon = MessageBoxIcon.None, Optional ByVal Sticky As Boolean = False)
        Dim osType As EventLogEntryType

        If _Ptimer Is Nothing Then
            ' AutoReset False makes the timer fire once per start; SynchronizingObject = Me raises
            ' Elapsed on the form's thread, so the handler can touch the status bar.
            _Ptimer = New System.Timers.Timer(New TimeSpan(0, 0, 4).TotalMilliseconds)
            _Ptimer.AutoReset = False
            _Ptimer.SynchronizingObject = Me
        End If

        ' Stopping the timer before changing the text makes each new message get a full 4 seconds
        ' instead of inheriting the time left from the previous one.
        If _Ptimer.Enabled Then _Ptimer.Enabled = False


        With sbPack
            .Panels.Item("Content").Text = aTitle
            ' Image indexes 0 to 4 follow Information, SuccessAudit, Warning, Error and
            ' FailureAudit; the Elapsed handler sets -1 to remove the icon.
            Select Case type
                Case EventLogEntryType.Information
                    sbPack.Panels.Item("Content").Appearance.Image = 0
                Case EventLogEntryType.SuccessAudit
                    sbPack.Panels.Item("Content").Appearance.Image = 1

                Case EventLogEntryType.Warning
                    sbPack.Panels.Item("Content").Appearance.Image = 2

                Case EventLogEntryType.Error
                    sbPack.Panels.Item("Content").Appearance.Image = 3
                Case EventLogEntryType.FailureAudit
                    sbPack.Panels.Item("Content").Appearance.Image = 4
            End Select
            .Refresh()

            If type = EventLogEntryType.Information Or type = EventLogEntryType.SuccessAudit Then
            Else
                ExceptionManager.Publish(New Exception(aTitle))
            End If
        End With
        If Not Sticky Then _Ptimer.Enabled = True
        If ShowMessageBox Then MessageBox.Show(Me, aTitle, aCaption, aButtons, anIcon)

    End Sub

    ''' <summary>
    ''' Runs only for non-sticky captions and clears both the text and the icon.
    ''' </summary>
    Private Sub _Ptimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _Ptimer.Elapsed
        sbPack.Panels.Item("Content").Text = ""
        sbPack.Panels.Item("Content").Appearance.Image = -1
    End Sub

    Private Sub sbPack_ButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinStatusBar.PanelEventArgs) Handles sbPack.ButtonClick
        Dim key As String = e.Panel.Key
        Select Case key
            Case "OK"
                Dim tPath As String
                Try
                    Cursor = Cursors.WaitCursor
                    Dim aItem As ListViewItem

                    ' Each item's Tag must hold a ConfigItem; its ProcessConfig flag takes the
                    ' item's checked state, so only ticked configurations are processed.
                    For Each aItem In lsvConfigs.Items
                        DirectCast(aItem.Tag, ConfigItem).ProcessConfig = aItem.Checked
                    Next


                    uPack.ConfigurationList = sourcePM.Configuration

                    ' The page mode text maps to a number: "Add Pages" gives 1, "Replace Pages"
                    ' gives 2, and any other text gives 0.
                    Select Case cboPages.Text
                        Case "Add Pages"
                            uPack.Configuration.IncludePages = 1
                        Case "Replace Pages"
                            uPack.Configuration.IncludePages = 2
                        Case Else
                            uPack.Configuration.IncludePages = 0
                    End Select

                    uPack.Configuration.IncludeFiles = chkIncludeFiles.Checked
                    uPack.Configuration.EraseData = chkEraseData.Checked


                    uPack.Configuration.PortalPack = _FilePath
                    ' The work folder is a PortalPack directory under the user's temp path; an
                    ' existing one is deleted with its contents and recreated, so each unpack
                    ' starts from an empty folder.
                    tPath = System.IO.Path.GetTempPath
                    If Not tPath.EndsWith("\") Then tPath += "\"
                    tPath += "PortalPack"

                    If Not System.IO.Directory.Exists(tPath) Then
                        IO.Directory.CreateDirectory(tPath)
                    Else
                        IO.Directory.Delete(tPath, True)
                        IO.Directory.CreateDirectory(tPath)
                    End If


                    uPack.Configuration.InstallDirectory = tPath
                    ' These values come from sourcePM, which the portal combo replaces with the
                    ' selected destination, so the unpack targets that portal's web directory, ID
                    ' and connection string.
                    uPack.Configuration.WebDirectory = sourcePM.WebDirectory
                    uPack.Configuration.PortalID = sourcePM.ID
                    uPack.Configuration.ConnectionString = sourcePM.Configuration.ConnectionString


                    uPack.Configuration.ForceInstall = True


                    uPack.Start()


                    ' Hiding OK once the run has started prevents a second start; the catch below
                    ' shows it again so the user can retry after a failure.
                    sbPack.Panels.Item("OK").Visible = False

                Catch ex As Exception
                    Cursor = Cursors.Default
                    ExceptionManager.Publish(ex)
                    sbPack.Panels.Item("OK").Visible = True
                End Try

            Case "Cancel"
                'Check text to see if we are cancelling or just exitting
                Dim Response As String = sbPack.Panels.Item("Cancel").Text
                Select Case Response
                    Case "Ok"
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                        Exit Select
                    Case "Error"
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                        Exit Select
                    Case Else
                        ' With tabMain enabled no unpack is running, so the dialog closes;
                        ' otherwise only CancelMe is set and the progress handler passes it to the
                        ' machine.
                        If tabMain.Enabled = True Then
                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                        Else
                            CancelMe = True
                        End If
                End Select

        End Select
    End Sub

    ''' <summary>
    ''' Attempts counts earlier failed tries, so with Attempts 1 the prompt reads "You have 2 left";
    ''' the earlier entry is offered as the default text. The wait cursor is restored afterwards
    ''' because the unpack continues.
    ''' </summary>
    Private Sub uPack_AskPassword(ByRef tPassword As String, ByVal Attempts As Integer) Handles uPack.AskPassword
        Cursor = Cursors.Default
        If Attempts = 0 Then
            tPassword = InputBox("The portal pack requires a password to access it.  Please enter one below", "Pack Manager", tPassword, -1, -1)
        Else
            tPassword = InputBox("The portal pack requires a password to access it.  You have " & CStr(3 - Attempts) & " left to try.", "Pack Manager", tPassword, -1, -1)
        End If
        Cursor = Cursors.WaitCursor
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' The reader machine's progress shares the same status-bar logic as the unpack machine.
    ''' </summary>
    Private Sub lPack_SetProgress(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles lPack.SetProgress
        SetProgress(Record, aMessage, Total, Cancel)
    End Sub

    Private Sub lPack_SetResponse(ByVal aTitle As String, ByVal type As System.Diagnostics.EventLogEntryType, ByVal Sticky As Boolean) Handles lPack.SetResponse
        SetCaptionBar(aTitle, type, , , , , Sticky)
    End Sub

    ''' <summary>
    ''' Re-enables the controls that cmdBrowse_Click disabled before starting the reader and lifts
    ''' the ReadingInfo block on ValidatePack.
    ''' </summary>
    Private Sub lPack_Finished() Handles lPack.Finished
        cmdBrowse.Enabled = True
        cboPortals.Enabled = True
        ReadingInfo = False
        Cursor = Cursors.Default
    End Sub
#End Region



#Region "Other Initialize code"
    Private _LoadingInterface As Boolean = False
    Private _FilePath As String = ""
    Private CancelMe As Boolean = False


    Private sourcePM As Portal.PortalMaster

    ''' <summary>
    ''' The first column of each list takes the control width minus the fixed columns and a margin;
    ''' with a 400-pixel lsvTables, Table gets 190 and the three 60-pixel columns bring the total to
    ''' 370.
    ''' </summary>
    Private Sub SetInterface()
        Try
            txtNotes.Text = ""
            lsvConfigs.CheckBoxes = True

            lsvConfigs.GridLines = True
            lsvConfigs.Columns.Clear()
            lsvConfigs.View = View.Details

            ' Add column headers.
            lsvConfigs.Columns.Add("QuickPack", lsvConfigs.Width - 80, HorizontalAlignment.Left)
            lsvConfigs.Columns.Add("Status", 60, HorizontalAlignment.Center)

            txtNotes.ReadOnly = True

            lsvTables.GridLines = True
            lsvTables.Columns.Clear()
            lsvTables.View = View.Details

            ' Add column headers.
            lsvTables.Columns.Add("Table", lsvTables.Width - 210, HorizontalAlignment.Left)
            lsvTables.Columns.Add("Pack", 60, HorizontalAlignment.Center)
            lsvTables.Columns.Add("Current", 60, HorizontalAlignment.Center)
            lsvTables.Columns.Add("Total", 60, HorizontalAlignment.Center)

            lsvPortal.CheckBoxes = False
            lsvPortal.GridLines = True
            lsvPortal.Columns.Clear()
            lsvPortal.View = View.Details
            ' Add column headers.
            lsvPortal.Columns.Add("Title", 80, HorizontalAlignment.Left)
            lsvPortal.Columns.Add("Value", lsvPortal.Width - 110, HorizontalAlignment.Left)

            sbPack.Panels.Item("Progress").Visible = False
            sbPack.Panels.Item("OK").Visible = False
            sbPack.Panels.Item("Step").Visible = False
            sbPack.Panels("Content").Text = "Assemble portal pack"

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists every portal under the given portal's parent as a destination and enables the combo
    ''' only when there is at least one. It returns True on success; after an exception the function
    ''' falls through and returns False.
    ''' </summary>
    Private Function FillPortals(ByRef aPortal As Portal.PortalMaster) As Boolean

        Try
            cboPortals.Items.Clear()
            Dim pPM As Portal.PortalMaster

            For Each pPM In aPortal.Parent.Items
                cboPortals.Items.Add(pPM)
            Next
            If cboPortals.Items.Count > 0 Then
                cboPortals.Text = "Select a destination portal"
                cboPortals.Enabled = True
            Else

                cboPortals.Text = "No portals with matching configurations"
                cboPortals.Enabled = False
            End If
            Return True
        Catch ex As Exception
            'Write to error log
            ExceptionManager.Publish(ex)
        End Try
    End Function

    ''' <summary>
    ''' Choosing a portal makes it the source for later steps; if a pack has already been read, the
    ''' reader's direct-access config is reset and the OK panel is re-evaluated.
    ''' </summary>
    Private Sub cboPortals_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPortals.SelectedIndexChanged
        Try

            sourcePM = cboPortals.SelectedItem
            If Not lPack Is Nothing Then
                lPack.DirectAccess.SetConfig(Nothing)

                ValidatePack()

            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The public entry point for the caller: builds the list columns, stores the portal for later
    ''' steps and fills the destination combo, returning False if any step throws.
    ''' </summary>
    Public Function SetPortal(ByVal aPM As Portal.PortalMaster) As Boolean
        Dim lItem As ListViewItem
        SetPortal = True

        Dim lSubItem As ListViewItem.ListViewSubItem

        Try
            SetInterface()
            sourcePM = aPM
            SetPortal = FillPortals(aPM)
        Catch ex As Exception
            'Write to error log
            ExceptionManager.Publish(ex)
            SetPortal = False
        End Try
    End Function

    Private Sub UnPackPortal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            lblValidate.Visible = False
            _LoadingInterface = False
            ' The unpack machine is created here, so SetCaptionBar, browsing and the OK panel all
            ' depend on Load having run; assigning it to the WithEvents field attaches the uPack
            ' handlers.
            uPack = New UnPack.UnPackStateMachine

            lsvTables.ListViewItemSorter = New ListViewItemComparer(0)
            lsvTables.Sort()

            ValidatePack()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the OK panel only when at least one configuration is checked, and hides it if counting
    ''' fails; it is skipped while ReadingInfo is set.
    ''' </summary>
    Private Sub ValidatePack()
        Dim OK As Boolean = True
        Dim Idx As Integer = 0
        If ReadingInfo Then Exit Sub
        Try
            Try

                For Each aItem As ListViewItem In lsvConfigs.Items
                    If aItem.Checked Then Idx += 1
                Next
                If Idx = 0 Then OK = False
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                OK = False
            End Try
            sbPack.Panels.Item("OK").Visible = OK
        Catch ex As Exception

        End Try

    End Sub

#End Region

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Try

            ' A PortalPacks folder under the application directory is created if missing and
            ' serves as the default start folder when no saved path exists.
            If Not IO.Directory.Exists(AppDomain.CurrentDomain.BaseDirectory & "PortalPacks") Then
                IO.Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "PortalPacks")
            End If

            OpenFileDialog1.DefaultExt = "ppk"
            OpenFileDialog1.InitialDirectory = GetSetting("beldaVan", "OpenPath", "PortalPackFile", AppDomain.CurrentDomain.BaseDirectory & "PortalPacks")
            OpenFileDialog1.AddExtension = True
            OpenFileDialog1.Filter = "PortalPack files (*.ppk)|*.ppk|All files (*.*)|*.*"
            OpenFileDialog1.FilterIndex = 1
            OpenFileDialog1.Title = "Select a PortalPack to install"

            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The chosen file's folder is stored under the same setting key, so the next
                ' browse opens where the last pack was found.
                SaveSetting("beldaVan", "OpenPath", "PortalPackFile", IO.Path.GetDirectoryName(OpenFileDialog1.FileName))

                Cursor = Cursors.WaitCursor
                Refresh()
                SetCaptionBar("Analysizing portal pack", EventLogEntryType.Information, False, "Pack Manager", MessageBoxButtons.OK, MessageBoxIcon.Information, False)

                _FilePath = OpenFileDialog1.FileName
                Dim tError As String = ""

                ' The preview uses the connection string of the portal's parent, so SetPortal must
                ' have set sourcePM before this runs; on failure PreviewPortalPack fills tError,
                ' and an empty tError gets a generic message.
                uPack.Configuration.ConnectionString = sourcePM.Parent.ConnectionString
                If uPack.Configuration.PreviewPortalPack(_FilePath, tError) Then
                    lblValidate.Visible = True
                    ' The pack GUID is stored as the link data so lblValidate_LinkClicked can look
                    ' the pack up.
                    lblValidate.Links(0).LinkData = uPack.Configuration.PackGUID
                    Cursor = Cursors.WaitCursor
                    ' The reader is given this form's controls and the unpack machine so it can
                    ' fill the lists directly; ReadingInfo and the disabled browse and portal
                    ' controls hold until its Finished event.
                    lPack = New StatesMachines.PackStateMachine
                    lPack.chkForcePage = cboPages
                    lPack.chkIncludeFiles = chkIncludeFiles
                    lPack.lsvConfigs = lsvConfigs
                    lPack.lsvPortal = lsvPortal
                    lPack.lsvTables = lsvTables
                    lPack.sourcePM = sourcePM
                    lPack.txtNotes = txtNotes
                    lPack.uPack = uPack

                    ReadingInfo = True
                    cmdBrowse.Enabled = False
                    cboPortals.Enabled = False
                    lPack.Start()
                Else
                    sbPack.Panels.Item("OK").Visible = False
                    lblValidate.Visible = False
                    If tError.Length = 0 Then
                        SetCaptionBar("Unknown error opening portal pack", EventLogEntryType.Error, True, "Pack Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    Else
                        SetCaptionBar(tError, EventLogEntryType.Error, True, "Pack Manager", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    End If
                End If
            Else
                sbPack.Panels.Item("OK").Visible = False
                lblValidate.Visible = False
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Cursor = Cursors.Default
        End Try
    End Sub


#Region "Validation Checking"
    Private WithEvents _timer As New System.Timers.Timer
    ''' <summary>
    ''' An item whose ForeColor is red cannot become checked because the new state is forced back to
    ''' Unchecked; for other items a 100 ms timer is restarted unless the interface is loading, and
    ''' the OK panel is re-evaluated.
    ''' </summary>
    Private Sub lsvConfigs_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lsvConfigs.ItemCheck
        If lsvConfigs.Items(e.Index).ForeColor.Equals(Color.Red) Then
            e.NewValue = CheckState.Unchecked
        Else

            If Not _LoadingInterface Then
                If _timer.Enabled Then _timer.Enabled = False
                _timer.Interval = 100
                _timer.Enabled = True
            End If
            ValidatePack()
        End If
    End Sub

    Private Sub lsvTables_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lsvTables.ColumnClick

        ' Columns 2 and 3, Current and Total, use ListViewItemComparerInt; columns 0 and 1 use
        ' ListViewItemComparer. A new sorter is set on each click and the list is sorted again.
        If e.Column > 1 Then
            lsvTables.ListViewItemSorter = New ListViewItemComparerInt(e.Column)
        Else
            lsvTables.ListViewItemSorter = New ListViewItemComparer(e.Column)
        End If
        lsvTables.Sort()

    End Sub

#End Region


    Private Sub chkIncludeFiles_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIncludeFiles.CheckedChanged
        ValidatePack()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPages.SelectedIndexChanged
        ValidatePack()
    End Sub

    ''' <summary>
    ''' Opens a lookup page for the pack GUID held in the link data; if no browser can be launched,
    ''' the message shows the address so the user can visit it by hand.
    ''' </summary>
    Private Sub lblValidate_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblValidate.LinkClicked
        Try
            Process.Start("http://www.bundlecheck.example/go.aspx?PAGE=PackLookup&PPID=" & e.Link.LinkData)
        Catch ex As Exception
            MessageBox.Show("Error trying to launch browser to website" & vbCr & "you can validate pack by going to: http://www.bundlecheck.example/go.aspx?PAGE=Pack&PPID=" & e.Link.LinkData, "Browser Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
