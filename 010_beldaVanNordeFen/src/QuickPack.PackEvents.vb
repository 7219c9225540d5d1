' Fills an information task pane with a pack's metadata and drives a checklist of steps and two
' status-bar progress bars while a pack or unpack job runs. Events from the Pack and UnPack
' objects come into shared helpers. SetStatusStep ticks a step and moves the Total bar, the
' progress handlers drive the Progress panel, PackEvent adds log rows and sets HadError, and the
' End handlers choose the final caption and button states. HadError is cleared by each Start
' handler and read by the matching End handler, so it only reflects one run. PrepPack or
' PrepUnPack must fill the list first, because SetStatusStep can only tick items that already
' exist.
Imports beldaVan.NordeFen.SupportClasses
Imports beldaVan.NordeFen.Packer
Imports beldaVan.NordeFen.UnPacker
Imports Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager

Partial Public Class QuickPack
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Rebuilds the pane from scratch on every call. logConfig keeps the argument as passed, so it
  ''' stays Nothing even when the pane falls back to a "Blank" item below.
  ''' </summary>
  Public Sub SetPackInfo(ByVal theInfo As ConfigItem)
    Try
      logConfig = theInfo
      'clear info box
      otpInfo.SuspendUpdate()
      otpInfo.Items.Clear()

      If theInfo Is Nothing Then theInfo = New ConfigItem("Blank")

      Dim gInfo As New Xceed.SmartUI.Controls.OfficeTaskPane.Group
      gInfo.Text = theInfo.Title
      ' The pane's Tag holds the item actually shown, which may be the substituted "Blank" item
      ' rather than the argument.
      otpInfo.Tag = theInfo
      otpInfo.Items.Add(gInfo)

      Dim aName As New Xceed.SmartUI.Controls.ToolBar.LabelTool
      aName.Text = "Name: " & theInfo.Name
      aName.ToolTipText = aName.Text
      gInfo.Items.Add(aName)
      ' The name label shows the Author, while the pane row above shows Name.
      lblName.Text = theInfo.Author

      ' Reading qpGUID can fail on its own without abandoning the pane. In that case the same
      ' placeholder text and fallback Tag are used as for a missing id.
      Try
        If theInfo.qpGUID Is Nothing Then
          lblGUID.Text = "unknown quick pack id"
          lblGUID.Tag = "http://www.sample-vendor.example"
        Else
          lblGUID.Text = theInfo.qpGUID
          lblGUID.Tag = theInfo.qpGUID
        End If
      Catch ex As Exception
        lblGUID.Text = "unknown quick pack id"
        lblGUID.Tag = "http://www.sample-vendor.example"
      End Try
      lblGUID.Visible = True

      aVersion = New Xceed.SmartUI.Controls.ToolBar.LabelTool
      ' -1 marks an unknown value here and in every count below. Only Major is tested, so Major 2,
      ' Minor 0, Rev 5 shows "Version: 2.0.5".
      If theInfo.Major <> -1 Then
        aVersion.Text = "Version: " & theInfo.Major & "." & theInfo.Minor & "." & theInfo.Rev
        aVersion.ToolTipText = aVersion.Text
        gInfo.Items.Add(aVersion)
      Else
        aVersion.Text = "Version: UNKNOWN"
        aVersion.ToolTipText = aVersion.Text
        gInfo.Items.Add(aVersion)
      End If
      ' An untitled group. The task rows that follow are added to the pane itself, not to this
      ' group, so they come after it in pane order.
      Dim gDetails As New Xceed.SmartUI.Controls.OfficeTaskPane.Group
      gDetails.Text = ""
      otpInfo.Items.Add(gDetails)

      'add tables
      aTableTask = New Xceed.SmartUI.Controls.OfficeTaskPane.Task
      aTableTask.ImageIndex = 5
      If theInfo.TableCount <> -1 Then
        aTableTask.Text = theInfo.TableCount.ToString & " tables"
        aTableTask.ToolTipText = aTableTask.Text
        otpInfo.Items.Add(aTableTask)
      Else
        aTableTask.Text = "unknown tables"
        aTableTask.ToolTipText = aTableTask.Text
        otpInfo.Items.Add(aTableTask)
      End If
      ' Task and tab page point at each other through their Tags, so code holding either one can
      ' reach the other. Every section below keeps this two-way link.
      aTableTask.Tag = pageTable
      pageTable.Tag = aTableTask

      'add SP's
      aSPTask = New Xceed.SmartUI.Controls.OfficeTaskPane.Task
      aSPTask.ImageIndex = 6
      If theInfo.SPCount <> -1 Then
        aSPTask.Text = theInfo.SPCount.ToString & " stored procedures"
        aSPTask.ToolTipText = aSPTask.Text
        otpInfo.Items.Add(aSPTask)
      Else
        aSPTask.Text = "unknown stored procedures"
        aSPTask.ToolTipText = aSPTask.Text
        otpInfo.Items.Add(aSPTask)
      End If
      aSPTask.Tag = pageSP
      pageSP.Tag = aSPTask


      aDependTask = New Xceed.SmartUI.Controls.OfficeTaskPane.Task
      aDependTask.ImageIndex = 12
      If theInfo.DependCount <> -1 Then
        aDependTask.Text = theInfo.DependCount.ToString & " dependencies"
        aDependTask.ToolTipText = aDependTask.Text
        otpInfo.Items.Add(aDependTask)
      Else
        aDependTask.Text = "unknown dependencies"
        aDependTask.ToolTipText = aDependTask.Text
        otpInfo.Items.Add(aDependTask)
      End If
      aDependTask.Tag = pageDepend
      pageDepend.Tag = aDependTask

      aFileTask = New Xceed.SmartUI.Controls.OfficeTaskPane.Task
      aFileTask.ImageIndex = 7
      If theInfo.FileCount <> -1 Then
        aFileTask.Text = theInfo.FileCount.ToString & " files"
        aFileTask.ToolTipText = aFileTask.Text
        otpInfo.Items.Add(aFileTask)
      Else
        aFileTask.Text = "unknown files"
        aFileTask.ToolTipText = aFileTask.Text
        otpInfo.Items.Add(aFileTask)
      End If
      aFileTask.Tag = pageFile
      pageFile.Tag = aFileTask

      aModuleTask = New Xceed.SmartUI.Controls.OfficeTaskPane.Task
      aModuleTask.ImageIndex = 10
      ' A known count is labelled "definitions", while an unknown one reads "unknown modules".
      If theInfo.ModuleCount <> -1 Then
        aModuleTask.Text = theInfo.ModuleCount.ToString & " definitions"
        aModuleTask.ToolTipText = aModuleTask.Text
        otpInfo.Items.Add(aModuleTask)
      Else
        aModuleTask.Text = "unknown modules"
        aModuleTask.ToolTipText = aModuleTask.Text
        otpInfo.Items.Add(aModuleTask)
      End If
      aModuleTask.Tag = pageModules
      pageModules.Tag = aModuleTask

      aPageTask = New Xceed.SmartUI.Controls.OfficeTaskPane.Task
      aPageTask.ImageIndex = 9
      If theInfo.PagesCount <> -1 Then
        aPageTask.Text = theInfo.PagesCount.ToString & " pages"
        aPageTask.ToolTipText = aPageTask.Text
        otpInfo.Items.Add(aPageTask)
      Else
        aPageTask.Text = "unknown pages"
        aPageTask.ToolTipText = aPageTask.Text
        otpInfo.Items.Add(aPageTask)
      End If
      aPageTask.Tag = pagePages
      pagePages.Tag = aPageTask

      aSectionTask = New Xceed.SmartUI.Controls.OfficeTaskPane.Task
      aSectionTask.ImageIndex = 8
      If theInfo.SectionsCount <> -1 Then
        aSectionTask.Text = theInfo.SectionsCount.ToString & " sections"
        aSectionTask.ToolTipText = aSectionTask.Text
        otpInfo.Items.Add(aSectionTask)
      Else
        aSectionTask.Text = "unknown sections"
        aSectionTask.ToolTipText = aSectionTask.Text
        otpInfo.Items.Add(aSectionTask)
      End If
      aSectionTask.Tag = pageSection
      pageSection.Tag = aSectionTask

      aSettingTask = New Xceed.SmartUI.Controls.OfficeTaskPane.Task
      aSettingTask.ImageIndex = 11
      If theInfo.SettingsCount <> -1 Then
        aSettingTask.Text = theInfo.SettingsCount.ToString & " settings"
        aSettingTask.ToolTipText = aSettingTask.Text
        otpInfo.Items.Add(aSettingTask)
      Else
        aSettingTask.Text = "unknown settings"
        aSettingTask.ToolTipText = aSettingTask.Text
        otpInfo.Items.Add(aSettingTask)
      End If
      aSettingTask.Tag = pageSettings
      pageSettings.Tag = aSettingTask

      aTaskTask = New Xceed.SmartUI.Controls.OfficeTaskPane.Task
      aTaskTask.ImageIndex = 4
      If theInfo.TasksCount <> -1 Then
        aTaskTask.Text = theInfo.TasksCount.ToString & " tasks"
        aTaskTask.ToolTipText = aTaskTask.Text
        otpInfo.Items.Add(aTaskTask)
      Else
        aTaskTask.Text = "unknown tasks"
        aTaskTask.ToolTipText = aTaskTask.Text
        otpInfo.Items.Add(aTaskTask)
      End If
      aTaskTask.Tag = pageTasks
      pageTasks.Tag = aTaskTask

      aLinkTask = New Xceed.SmartUI.Controls.OfficeTaskPane.Task
      aLinkTask.ImageIndex = 17
      If theInfo.LinksCount <> -1 Then
        aLinkTask.Text = theInfo.LinksCount.ToString & " task links"
        aLinkTask.ToolTipText = aLinkTask.Text
        otpInfo.Items.Add(aLinkTask)
      Else
        aLinkTask.Text = "unknown task links"

        aLinkTask.ToolTipText = aLinkTask.Text
        otpInfo.Items.Add(aLinkTask)
      End If
      aLinkTask.Tag = pageLinks
      pageLinks.Tag = aLinkTask
    Catch ex As Exception
      ' Rows added before the failure stay in the pane. Finally still resumes updates.
      Publish(ex)
    Finally
      otpInfo.ResumeUpdate()
    End Try
  End Sub

#Region "Pack Events"

  ''' <summary>
  ''' Seven unchecked steps tagged 1 to 7, with the Total bar's range set to match. These tag values
  ''' are the indexes SetStatusStep looks for, so adding or renumbering a step must agree with the
  ''' indexes the Pack object raises.
  ''' </summary>
  Private Sub PrepPack()

    lstSteps.Items.Clear()

    Dim oStep As CheckBox = New CheckBox("Prepare Workspace")
    oStep.Tag = 1
    oStep.Checked = False
    lstSteps.Items.Add(oStep)

    oStep = New CheckBox("Export Tables")
    oStep.Tag = 2
    oStep.Checked = False
    lstSteps.Items.Add(oStep)

    oStep = New CheckBox("Export Stored Procedures")
    oStep.Tag = 3
    oStep.Checked = False
    lstSteps.Items.Add(oStep)

    oStep = New CheckBox("Create Configuration")
    oStep.Tag = 4
    oStep.Checked = False
    lstSteps.Items.Add(oStep)

    oStep = New CheckBox("Scan Files")
    oStep.Tag = 5
    oStep.Checked = False
    lstSteps.Items.Add(oStep)

    oStep = New CheckBox("Prepare Quickpack")
    oStep.Tag = 6
    oStep.Checked = False
    lstSteps.Items.Add(oStep)

    oStep = New CheckBox("Perform clean up")
    oStep.Tag = 7
    oStep.Checked = False
    lstSteps.Items.Add(oStep)

    sbMain.Panels("Total").ProgressBarInfo.Minimum = 0
    sbMain.Panels("Total").ProgressBarInfo.Maximum = 7
    sbMain.Panels("Total").ProgressBarInfo.Value = 0

  End Sub

  ''' <summary>
  ''' Same layout as PrepPack with the unpack steps. Steps 1 to 7 again match the 0 to 7 range of
  ''' the Total bar.
  ''' </summary>
  Private Sub PrepUnPack()

    lstSteps.Items.Clear()


    Dim oStep As CheckBox = New CheckBox("Unpack QuickPack")
    oStep.Tag = 1
    oStep.Checked = False
    lstSteps.Items.Add(oStep)

    oStep = New CheckBox("Verify Contents")
    oStep.Tag = 2
    oStep.Checked = False
    lstSteps.Items.Add(oStep)

    oStep = New CheckBox("Copy Files")
    oStep.Tag = 3
    oStep.Checked = False
    lstSteps.Items.Add(oStep)

    oStep = New CheckBox("Load Tables")
    oStep.Tag = 4
    oStep.Checked = False
    lstSteps.Items.Add(oStep)

    oStep = New CheckBox("Load Stored Procedures")
    oStep.Tag = 5
    oStep.Checked = False
    lstSteps.Items.Add(oStep)

    oStep = New CheckBox("Load Configuration")
    oStep.Tag = 6
    oStep.Checked = False
    lstSteps.Items.Add(oStep)

    oStep = New CheckBox("Perform clean up")
    oStep.Tag = 7
    oStep.Checked = False
    lstSteps.Items.Add(oStep)

    sbMain.Panels("Total").ProgressBarInfo.Minimum = 0
    sbMain.Panels("Total").ProgressBarInfo.Maximum = 7
    sbMain.Panels("Total").ProgressBarInfo.Value = 0

  End Sub

  ''' <summary>
  ''' Deselects every step, then checks and selects the one whose Tag equals index. Nothing is ever
  ''' unchecked, so earlier steps stay ticked as the run moves on. A non-empty OverrideTitle renames
  ''' the matched step.
  ''' </summary>
  Private Sub SetStatusStep(ByVal index As Integer, Optional ByVal OverrideTitle As String = "")


    Try
      Dim foundStep As CheckBox
      Dim setItem As Xceed.SmartUI.Controls.CheckedListBox.CheckedListBoxItem
      For Each oStep As CheckBox In lstSteps.Items
        oStep.Selected = False
        ' Guards the late-bound comparison on the next line, so a step with a non-numeric Tag is
        ' skipped instead of failing the comparison.
        If IsNumeric(oStep.Tag) Then
          If oStep.Tag = index Then
            oStep.Checked = True
            setItem = oStep
            If oStep.Tag = index Then
              ' A non-zero Length counts as True. An empty title therefore keeps the existing
              ' text.
              If OverrideTitle.Length Then
                oStep.Text = OverrideTitle
              End If
            End If
          End If
        End If

      Next

      ' setItem stays Nothing when no tag matches, so nothing is selected, but the Total bar below
      ' still moves.
      If Not IsNothing(setItem) Then
        setItem.Selected = True
      End If

      ' Clamps to the bar's maximum. With a maximum of 7, index 9 shows 7.
      If index > sbMain.Panels.Item("Total").ProgressBarInfo.Maximum Then
        sbMain.Panels.Item("Total").ProgressBarInfo.Value = sbMain.Panels.Item("Total").ProgressBarInfo.Maximum
      Else
        sbMain.Panels.Item("Total").ProgressBarInfo.Value = index
      End If


    Catch ex As Exception
      Publish(ex)
    End Try
  End Sub


  ''' <summary>
  ''' Blocks the OK button for the whole run and starts the warning flag fresh.
  ''' </summary>
  Private Sub Pack_StartPack() Handles Pack.StartPack
    cmdOk.Enabled = False
    HadError = False
  End Sub

  Private Sub Pack_SetStatusStep(ByVal index As Integer, ByVal OverrideTitle As String) Handles Pack.SetStatusStep
    SetStatusStep(index, OverrideTitle)
  End Sub

  ''' <summary>
  ''' SkipStates takes priority over HadError. The form offers Retry, turns OK into Cancel and
  ''' returns before any success caption is shown.
  ''' </summary>
  Private Sub Pack_EndPack() Handles Pack.EndPack

    If Pack.SkipStates Then
      SetCaptionBar("Finished with errors", False)
      cmdRetry.Text = "Retry"
      cmdRetry.Visible = True
      cmdRetry.Enabled = True
      cmdOk.Text = "Cancel"
      cmdOk.Visible = True
      cmdOk.Enabled = True
      Exit Sub
    Else
      cmdRetry.Visible = False
    End If

    ' HadError is set only by error rows from Pack_PackEvent. When it is set, the Log tab is
    ' brought forward.
    If HadError Then
      tabMain.SelectedTab = tabMain.Tabs("Log")
      SetCaptionBar("Finished successfully - Some warnings exist, please review log", False)
    Else
      SetCaptionBar("Finished successfully - No warnings detected.", False)
    End If

    cmdOk.Text = "OK"
    cmdOk.Enabled = True
  End Sub

  ''' <summary>
  ''' Record 0 hides the bar. Record below Total shows it, so 3 of 10 shows 3 on a scale of 10.
  ''' Record at or above Total hides it and fills it to Total. Case 0 is tested first, so 0 of 0
  ''' also just hides the bar. Cancel is never assigned here.
  ''' </summary>
  Private Sub Pack_ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles Pack.ProgressEvent

    sbMain.Panels.Item("Progress").ProgressBarInfo.Minimum = 0
    ' The message is written only when it differs from the current text. It bypasses
    ' SetCaptionBar, so a running caption timer can still blank it.
    If sbMain.Panels.Item("Content").Text <> aMessage Then
      sbMain.Panels.Item("Content").Text = aMessage
    End If

    Select Case Record
      Case 0
        sbMain.Panels.Item("Progress").Visible = False
      Case Is < Total
        sbMain.Panels.Item("Progress").Visible = True
        ' Maximum is set before Value so the new value falls inside the new range.
        sbMain.Panels.Item("Progress").ProgressBarInfo.Maximum = Total
        sbMain.Panels.Item("Progress").ProgressBarInfo.Value = Record
      Case Else
        sbMain.Panels.Item("Progress").Visible = False
        sbMain.Panels.Item("Progress").ProgressBarInfo.Maximum = Total
        sbMain.Panels.Item("Progress").ProgressBarInfo.Value = Total
    End Select

  End Sub

  ''' <summary>
  ''' Adds one log row per event. Error rows set HadError, which the End handlers read.
  ''' </summary>
  Private Sub Pack_PackEvent(ByVal IsAnError As Boolean, ByVal e As QuickPackEventArgs) Handles Pack.PackEvent
    Dim aErr As ListViewItem
    If IsAnError Then
      aErr = New ListViewItem("Error")
      HadError = True
    Else
      aErr = New ListViewItem("Info")
    End If
    ' In VB a Nothing message compares equal to "", so it falls through to the exception branch.
    ' With no message and no exception, the row has only its Error or Info column.
    If e.Message <> "" Then
      Dim subErr As ListViewItem.ListViewSubItem
      subErr = New ListViewItem.ListViewSubItem(aErr, e.Message)
      aErr.SubItems.Add(subErr)
    Else
      If Not e.e Is Nothing Then
        Dim subErr As ListViewItem.ListViewSubItem
        ' The exception's message and stack trace become two separate columns.
        subErr = New ListViewItem.ListViewSubItem(aErr, e.e.Message)
        aErr.SubItems.Add(subErr)

        subErr = New ListViewItem.ListViewSubItem(aErr, e.e.StackTrace)
        aErr.SubItems.Add(subErr)
      End If
    End If


    lsvLog.Items.Add(aErr)


  End Sub

  ''' <summary>
  ''' Creates the timer on first use: a single four-second shot whose Elapsed runs on the form's
  ''' thread through SynchronizingObject. Disabling before re-enabling restarts the countdown, so
  ''' each new caption gets the full four seconds. A sticky caption stays until the next caption is
  ''' set.
  ''' </summary>
  Private Sub SetCaptionBar(ByVal aTitle As String, Optional ByVal IsSticky As Boolean = False)
    If _Timer Is Nothing Then
      _Timer = New System.Timers.Timer(New TimeSpan(0, 0, 4).TotalMilliseconds)
      _Timer.AutoReset = False
      _Timer.SynchronizingObject = Me
    End If

    If _Timer.Enabled Then _Timer.Enabled = False

    sbMain.Panels.Item("Content").Text = aTitle
    sbMain.Panels.Item("Content").ToolTipText = aTitle

    If Not IsSticky Then
      _Timer.Enabled = True
    End If
  End Sub

  ''' <summary>
  ''' Clears whatever the Content panel holds at that moment, including a progress message written
  ''' after the caption.
  ''' </summary>
  Private Sub _Timer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles _Timer.Elapsed
    sbMain.Panels.Item("Content").Text = ""
    sbMain.Panels.Item("Content").ToolTipText = ""
  End Sub

#End Region

#Region "UnPack"

  ''' <summary>
  ''' Mirrors Pack_StartPack for the unpack run.
  ''' </summary>
  Private Sub UnPack_StartUnPack() Handles UnPack.StartUnPack
    cmdOk.Enabled = False
    HadError = False
  End Sub

  Private Sub UnPack_SetStatusStep(ByVal index As Integer, ByVal OverrideTitle As String) Handles UnPack.SetStatusStep
    SetStatusStep(index, OverrideTitle)
  End Sub

  ''' <summary>
  ''' When SkipStates is set, the caption depends on whether the configuration reports a conflict.
  ''' Both cases then offer Retry and Cancel and return early.
  ''' </summary>
  Private Sub UnPack_EndUnPack() Handles UnPack.EndUnPack


    If UnPack.SkipStates Then
      If UnPack.Configuration.Conflict Then
        SetCaptionBar("Please resolve issues to continue", False)
      Else
        SetCaptionBar("Finished with errors", False)
      End If

      cmdRetry.Text = "Retry"
      cmdRetry.Visible = True
      cmdRetry.Enabled = True
      cmdOk.Text = "Cancel"
      cmdOk.Visible = True
      cmdOk.Enabled = True
      Exit Sub
    Else
      cmdRetry.Visible = False
    End If

    ' Same ending as Pack_EndPack: warnings switch to the Log tab before the caption is set.
    If HadError Then
      tabMain.SelectedTab = tabMain.Tabs("Log")
      SetCaptionBar("Finished successfully - Some warnings exist, please review log", False)
    Else
      SetCaptionBar("Finished successfully - No warnings detected.", False)
    End If

    cmdOk.Text = "OK"
    cmdOk.Enabled = True
  End Sub

  ''' <summary>
  ''' Same progress rules as Pack_ProgressEvent. Record 0 hides the bar, Record below Total shows
  ''' it, and Record at or above Total hides it after filling it.
  ''' </summary>
  Private Sub UnPack_ProgressEvent(ByVal Record As Integer, ByVal aMessage As String, ByVal Total As Integer, ByRef Cancel As Boolean) Handles UnPack.ProgressEvent
    sbMain.Panels.Item("Progress").ProgressBarInfo.Minimum = 0
    If sbMain.Panels.Item("Content").Text <> aMessage Then
      sbMain.Panels.Item("Content").Text = aMessage
    End If


    Select Case Record
      Case 0
        sbMain.Panels.Item("Progress").Visible = False
      Case Is < Total
        sbMain.Panels.Item("Progress").Visible = True
        sbMain.Panels.Item("Progress").ProgressBarInfo.Maximum = Total
        sbMain.Panels.Item("Progress").ProgressBarInfo.Value = Record
      Case Else
        sbMain.Panels.Item("Progress").Visible = False
        sbMain.Panels.Item("Progress").ProgressBarInfo.Maximum = Total
        sbMain.Panels.Item("Progress").ProgressBarInfo.Value = Total
    End Select

  End Sub

  ''' <summary>
  ''' Refreshes the pane, then loads the configuration reached through packInfo.Parent. Unlike
  ''' SetPackInfo, this needs a non-Nothing packInfo with a Parent. A failed load is published as a
  ''' new exception rather than thrown.
  ''' </summary>
  Private Sub UnPack_UpdatePackInfo(ByVal packInfo As ConfigItem) Handles UnPack.UpdatePackInfo
    SetPackInfo(packInfo)

    If Not LoadConfiguration(packInfo.Parent.Config) Then
      Publish(New Exception("Error loading quickpack configuration data."))
    End If
  End Sub

#End Region


End Class
