Partial Public Class QuickPack
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(QuickPack))
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraStatusPanel1 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim UltraStatusPanel2 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim UltraStatusPanel3 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab6 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab7 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab8 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab9 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab10 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab11 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab12 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("Main")
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("popupMenu")
        Dim Resloved As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Resloved")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Ignore4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Ignore")
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Alter As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Alter")
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Drop1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Drop")
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Replace As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Replace")
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim IgnoreAll As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("IgnoreAll")
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim DropAll As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DropAll")
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("popupMenu")
        Dim AutoAlter2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AutoAlter")
        Dim Resloved2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Resloved")
        Dim IgnoreAll2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("IgnoreAll")
        Dim Ignore As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Ignore")
        Dim Alter2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Alter")
        Dim Drop As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Drop")
        Dim DropAll2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DropAll")
        Dim Replace2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Replace")
        Dim AutoAlter As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AutoAlter")
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.pageStatus = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.lstSteps = New Xceed.SmartUI.Controls.CheckedListBox.SmartCheckedListBox(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblGUID = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pageSection = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.lsvSections = New System.Windows.Forms.ListView
        Me.pageSettings = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.lsvSettings = New System.Windows.Forms.ListView
        Me.pagePages = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.lsvPages = New System.Windows.Forms.ListView
        Me.pageModules = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.lsvModules = New System.Windows.Forms.ListView
        Me.pageSP = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.lsvSPs = New System.Windows.Forms.ListView
        Me.pageTable = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.lsvTables = New System.Windows.Forms.ListView
        Me.pageFile = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.lsvFiles = New System.Windows.Forms.ListView
        Me.pageDepend = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.lsvDepend = New System.Windows.Forms.ListView
        Me.pageTasks = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.lsvTasks = New System.Windows.Forms.ListView
        Me.pageLinks = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.lsvLinks = New System.Windows.Forms.ListView
        Me.pageLog = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.lsvLog = New System.Windows.Forms.ListView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.Ignore = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.sbMain = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.otpInfo = New Xceed.SmartUI.Controls.OfficeTaskPane.SmartOfficeTaskPane(Me.components)
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.tabMain = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.cmdRetry = New System.Windows.Forms.Button
        Me.cmdOk = New System.Windows.Forms.Button
        Me.tblMain = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._QuickPack_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._QuickPack_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._QuickPack_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._QuickPack_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.pageStatus.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pageSection.SuspendLayout()
        Me.pageSettings.SuspendLayout()
        Me.pagePages.SuspendLayout()
        Me.pageModules.SuspendLayout()
        Me.pageSP.SuspendLayout()
        Me.pageTable.SuspendLayout()
        Me.pageFile.SuspendLayout()
        Me.pageDepend.SuspendLayout()
        Me.pageTasks.SuspendLayout()
        Me.pageLinks.SuspendLayout()
        Me.pageLog.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMain.SuspendLayout()
        CType(Me.tblMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pageStatus
        '
        Me.pageStatus.Controls.Add(Me.lstSteps)
        Me.pageStatus.Controls.Add(Me.Panel1)
        Me.pageStatus.Location = New System.Drawing.Point(1, 20)
        Me.pageStatus.Name = "pageStatus"
        Me.pageStatus.Size = New System.Drawing.Size(406, 266)
        '
        'lstSteps
        '
        Me.lstSteps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSteps.Location = New System.Drawing.Point(0, 0)
        Me.lstSteps.Name = "lstSteps"
        Me.lstSteps.Size = New System.Drawing.Size(406, 206)
        Me.sbMain.SetStatusBarText(Me.lstSteps, "Only used display status of current step")
        Me.lstSteps.TabIndex = 10
        Me.lstSteps.Text = "Step Status"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(221, Byte), CType(239, Byte), CType(255, Byte))
        Me.Panel1.Controls.Add(Me.lblGUID)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.lblName)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 206)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(406, 60)
        Me.Panel1.TabIndex = 0
        '
        'lblGUID
        '
        Me.lblGUID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGUID.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblGUID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGUID.ForeColor = System.Drawing.Color.Blue
        Me.lblGUID.Location = New System.Drawing.Point(72, 36)
        Me.lblGUID.Name = "lblGUID"
        Me.lblGUID.Size = New System.Drawing.Size(320, 16)
        Me.lblGUID.TabIndex = 3
        Me.lblGUID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "GUID: "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblName
        '
        Me.lblName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblName.Location = New System.Drawing.Point(72, 10)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(320, 16)
        Me.lblName.TabIndex = 1
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Author: "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pageSection
        '
        Me.pageSection.Controls.Add(Me.lsvSections)
        Me.pageSection.Location = New System.Drawing.Point(-10000, -10000)
        Me.pageSection.Name = "pageSection"
        Me.pageSection.Size = New System.Drawing.Size(406, 291)
        '
        'lsvSections
        '
        Me.lsvSections.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsvSections.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvSections.Location = New System.Drawing.Point(0, 0)
        Me.lsvSections.Name = "lsvSections"
        Me.lsvSections.Size = New System.Drawing.Size(406, 291)
        Me.lsvSections.TabIndex = 0
        Me.lsvSections.View = System.Windows.Forms.View.Details
        '
        'pageSettings
        '
        Me.pageSettings.Controls.Add(Me.lsvSettings)
        Me.pageSettings.Location = New System.Drawing.Point(-10000, -10000)
        Me.pageSettings.Name = "pageSettings"
        Me.pageSettings.Size = New System.Drawing.Size(406, 291)
        '
        'lsvSettings
        '
        Me.lsvSettings.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsvSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvSettings.Location = New System.Drawing.Point(0, 0)
        Me.lsvSettings.Name = "lsvSettings"
        Me.lsvSettings.Size = New System.Drawing.Size(406, 291)
        Me.lsvSettings.TabIndex = 0
        Me.lsvSettings.View = System.Windows.Forms.View.Details
        '
        'pagePages
        '
        Me.pagePages.Controls.Add(Me.lsvPages)
        Me.pagePages.Location = New System.Drawing.Point(-10000, -10000)
        Me.pagePages.Name = "pagePages"
        Me.pagePages.Size = New System.Drawing.Size(406, 291)
        '
        'lsvPages
        '
        Me.lsvPages.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsvPages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvPages.Location = New System.Drawing.Point(0, 0)
        Me.lsvPages.Name = "lsvPages"
        Me.lsvPages.Size = New System.Drawing.Size(406, 291)
        Me.lsvPages.TabIndex = 0
        Me.lsvPages.View = System.Windows.Forms.View.Details
        '
        'pageModules
        '
        Me.pageModules.Controls.Add(Me.lsvModules)
        Me.pageModules.Location = New System.Drawing.Point(-10000, -10000)
        Me.pageModules.Name = "pageModules"
        Me.pageModules.Size = New System.Drawing.Size(406, 291)
        '
        'lsvModules
        '
        Me.lsvModules.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsvModules.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvModules.GridLines = True
        Me.lsvModules.Location = New System.Drawing.Point(0, 0)
        Me.lsvModules.Name = "lsvModules"
        Me.lsvModules.Size = New System.Drawing.Size(406, 291)
        Me.lsvModules.TabIndex = 0
        Me.lsvModules.View = System.Windows.Forms.View.Details
        '
        'pageSP
        '
        Me.pageSP.Controls.Add(Me.lsvSPs)
        Me.pageSP.Location = New System.Drawing.Point(-10000, -10000)
        Me.pageSP.Name = "pageSP"
        Me.pageSP.Size = New System.Drawing.Size(406, 291)
        '
        'lsvSPs
        '
        Me.lsvSPs.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsvSPs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvSPs.Location = New System.Drawing.Point(0, 0)
        Me.lsvSPs.Name = "lsvSPs"
        Me.lsvSPs.Size = New System.Drawing.Size(406, 291)
        Me.lsvSPs.TabIndex = 1
        Me.lsvSPs.View = System.Windows.Forms.View.Details
        '
        'pageTable
        '
        Me.pageTable.Controls.Add(Me.lsvTables)
        Me.pageTable.Location = New System.Drawing.Point(-10000, -10000)
        Me.pageTable.Name = "pageTable"
        Me.pageTable.Size = New System.Drawing.Size(406, 291)
        '
        'lsvTables
        '
        Me.lsvTables.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsvTables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvTables.Location = New System.Drawing.Point(0, 0)
        Me.lsvTables.Name = "lsvTables"
        Me.lsvTables.Size = New System.Drawing.Size(406, 291)
        Me.lsvTables.TabIndex = 1
        '
        'pageFile
        '
        Me.pageFile.Controls.Add(Me.lsvFiles)
        Me.pageFile.Location = New System.Drawing.Point(-10000, -10000)
        Me.pageFile.Name = "pageFile"
        Me.pageFile.Size = New System.Drawing.Size(406, 291)
        '
        'lsvFiles
        '
        Me.lsvFiles.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsvFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvFiles.Location = New System.Drawing.Point(0, 0)
        Me.lsvFiles.Name = "lsvFiles"
        Me.lsvFiles.Size = New System.Drawing.Size(406, 291)
        Me.lsvFiles.TabIndex = 0
        '
        'pageDepend
        '
        Me.pageDepend.Controls.Add(Me.lsvDepend)
        Me.pageDepend.Location = New System.Drawing.Point(-10000, -10000)
        Me.pageDepend.Name = "pageDepend"
        Me.pageDepend.Size = New System.Drawing.Size(406, 291)
        '
        'lsvDepend
        '
        Me.lsvDepend.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsvDepend.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvDepend.Location = New System.Drawing.Point(0, 0)
        Me.lsvDepend.Name = "lsvDepend"
        Me.lsvDepend.Size = New System.Drawing.Size(406, 291)
        Me.lsvDepend.TabIndex = 0
        '
        'pageTasks
        '
        Me.pageTasks.Controls.Add(Me.lsvTasks)
        Me.pageTasks.Location = New System.Drawing.Point(-10000, -10000)
        Me.pageTasks.Name = "pageTasks"
        Me.pageTasks.Size = New System.Drawing.Size(406, 291)
        '
        'lsvTasks
        '
        Me.lsvTasks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsvTasks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvTasks.Location = New System.Drawing.Point(0, 0)
        Me.lsvTasks.Name = "lsvTasks"
        Me.lsvTasks.Size = New System.Drawing.Size(406, 291)
        Me.lsvTasks.TabIndex = 1
        '
        'pageLinks
        '
        Me.pageLinks.Controls.Add(Me.lsvLinks)
        Me.pageLinks.Location = New System.Drawing.Point(-10000, -10000)
        Me.pageLinks.Name = "pageLinks"
        Me.pageLinks.Size = New System.Drawing.Size(406, 291)
        '
        'lsvLinks
        '
        Me.lsvLinks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsvLinks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvLinks.Location = New System.Drawing.Point(0, 0)
        Me.lsvLinks.Name = "lsvLinks"
        Me.lsvLinks.Size = New System.Drawing.Size(406, 291)
        Me.lsvLinks.TabIndex = 1
        '
        'pageLog
        '
        Me.pageLog.Controls.Add(Me.lsvLog)
        Me.pageLog.Location = New System.Drawing.Point(-10000, -10000)
        Me.pageLog.Name = "pageLog"
        Me.pageLog.Size = New System.Drawing.Size(406, 291)
        '
        'lsvLog
        '
        Me.lsvLog.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lsvLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvLog.Location = New System.Drawing.Point(0, 0)
        Me.lsvLog.Name = "lsvLog"
        Me.lsvLog.Size = New System.Drawing.Size(406, 291)
        Me.lsvLog.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Ignore
        '
        Me.Ignore.Index = -1
        Me.Ignore.Text = ""
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = -1
        Me.MenuItem1.Text = ""
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = -1
        Me.MenuItem2.Text = ""
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = -1
        Me.MenuItem4.Text = ""
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = -1
        Me.MenuItem5.Text = ""
        '
        'sbMain
        '
        Appearance55.BackColor = System.Drawing.SystemColors.Control
        Me.sbMain.Appearance = Appearance55
        Me.sbMain.BorderStylePanel = Infragistics.Win.UIElementBorderStyle.Rounded1
        Me.sbMain.Location = New System.Drawing.Point(0, 358)
        Me.sbMain.Name = "sbMain"
        UltraStatusPanel1.Key = "Content"
        UltraStatusPanel1.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring
        UltraStatusPanel2.Key = "Total"
        UltraStatusPanel2.ProgressBarInfo.Label = "[Value] - [Maximum]"
        UltraStatusPanel2.Style = Infragistics.Win.UltraWinStatusBar.PanelStyle.ProgressBar
        UltraStatusPanel3.Key = "Progress"
        UltraStatusPanel3.Style = Infragistics.Win.UltraWinStatusBar.PanelStyle.ProgressBar
        Me.sbMain.Panels.AddRange(New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel() {UltraStatusPanel1, UltraStatusPanel2, UltraStatusPanel3})
        Me.sbMain.Size = New System.Drawing.Size(584, 23)
        Me.sbMain.TabIndex = 11
        Me.sbMain.Text = "UltraStatusBar1"
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(152, 25)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 333)
        Me.Splitter1.TabIndex = 14
        Me.Splitter1.TabStop = False
        '
        'otpInfo
        '
        Me.otpInfo.Dock = System.Windows.Forms.DockStyle.Left
        Me.otpInfo.ItemsImageList = Me.ImageList1
        Me.otpInfo.Location = New System.Drawing.Point(0, 25)
        Me.otpInfo.Name = "otpInfo"
        Me.otpInfo.Size = New System.Drawing.Size(152, 333)
        Me.otpInfo.TabIndex = 13
        Me.otpInfo.UIStyle = Xceed.SmartUI.UIStyle.UIStyle.Office2003_Explorer
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.tabMain)
        Me.pnlMain.Controls.Add(Me.cmdRetry)
        Me.pnlMain.Controls.Add(Me.cmdOk)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(156, 25)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(428, 333)
        Me.pnlMain.TabIndex = 15
        '
        'tabMain
        '
        Me.tabMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabMain.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabMain.Controls.Add(Me.pageStatus)
        Me.tabMain.Controls.Add(Me.pageSection)
        Me.tabMain.Controls.Add(Me.pageSettings)
        Me.tabMain.Controls.Add(Me.pagePages)
        Me.tabMain.Controls.Add(Me.pageModules)
        Me.tabMain.Controls.Add(Me.pageSP)
        Me.tabMain.Controls.Add(Me.pageTable)
        Me.tabMain.Controls.Add(Me.pageFile)
        Me.tabMain.Controls.Add(Me.pageDepend)
        Me.tabMain.Controls.Add(Me.pageTasks)
        Me.tabMain.Controls.Add(Me.pageLinks)
        Me.tabMain.Controls.Add(Me.pageLog)
        Me.tabMain.ImageList = Me.ImageList1
        Me.tabMain.Location = New System.Drawing.Point(8, 8)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tabMain.Size = New System.Drawing.Size(408, 287)
        Me.tabMain.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Office2003
        Me.tabMain.TabIndex = 12
        Me.tabMain.TabLayoutStyle = Infragistics.Win.UltraWinTabs.TabLayoutStyle.MultiRowFixed
        Me.tabMain.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.TopLeft
        Appearance4.Image = 16
        UltraTab1.Appearance = Appearance4
        UltraTab1.Key = "Status"
        UltraTab1.TabPage = Me.pageStatus
        UltraTab1.Text = "Status"
        Appearance7.Image = 8
        UltraTab2.Appearance = Appearance7
        UltraTab2.Key = "Sections"
        UltraTab2.TabPage = Me.pageSection
        UltraTab2.Text = "Sections"
        Appearance8.Image = 11
        UltraTab3.Appearance = Appearance8
        UltraTab3.Key = "Settings"
        UltraTab3.TabPage = Me.pageSettings
        UltraTab3.Text = "Settings"
        Appearance9.Image = 9
        UltraTab4.Appearance = Appearance9
        UltraTab4.Key = "Pages"
        UltraTab4.TabPage = Me.pagePages
        UltraTab4.Text = "Pages"
        Appearance10.Image = 10
        UltraTab5.Appearance = Appearance10
        UltraTab5.Key = "Definitions"
        UltraTab5.TabPage = Me.pageModules
        UltraTab5.Text = "Definitions"
        Appearance11.Image = 6
        UltraTab6.Appearance = Appearance11
        UltraTab6.Key = "SPs"
        UltraTab6.TabPage = Me.pageSP
        UltraTab6.Text = "SPs"
        Appearance12.Image = 5
        UltraTab7.Appearance = Appearance12
        UltraTab7.Key = "Tables"
        UltraTab7.TabPage = Me.pageTable
        UltraTab7.Text = "Tables"
        Appearance13.Image = 7
        UltraTab8.Appearance = Appearance13
        UltraTab8.Key = "Files"
        UltraTab8.TabPage = Me.pageFile
        UltraTab8.Text = "Files"
        Appearance14.Image = 12
        UltraTab9.Appearance = Appearance14
        UltraTab9.Key = "Dependency"
        UltraTab9.TabPage = Me.pageDepend
        UltraTab9.Text = "Dependency"
        Appearance1.Image = 4
        UltraTab10.Appearance = Appearance1
        UltraTab10.Key = "Tasks"
        UltraTab10.TabPage = Me.pageTasks
        UltraTab10.Text = "Tasks"
        Appearance2.Image = 17
        UltraTab11.Appearance = Appearance2
        UltraTab11.Key = "Task Links"
        UltraTab11.TabPage = Me.pageLinks
        UltraTab11.Text = "Task Links"
        Appearance3.Image = 18
        UltraTab12.Appearance = Appearance3
        UltraTab12.Key = "Log"
        UltraTab12.TabPage = Me.pageLog
        UltraTab12.Text = "Log"
        Me.tabMain.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3, UltraTab4, UltraTab5, UltraTab6, UltraTab7, UltraTab8, UltraTab9, UltraTab10, UltraTab11, UltraTab12})
        Me.tabMain.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(406, 266)
        '
        'cmdRetry
        '
        Me.cmdRetry.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdRetry.Enabled = False
        Me.cmdRetry.Location = New System.Drawing.Point(268, 302)
        Me.cmdRetry.Name = "cmdRetry"
        Me.cmdRetry.Size = New System.Drawing.Size(72, 24)
        Me.cmdRetry.TabIndex = 11
        Me.cmdRetry.Text = "Begin"
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdOk.Enabled = False
        Me.cmdOk.Location = New System.Drawing.Point(345, 302)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(72, 24)
        Me.cmdOk.TabIndex = 9
        Me.cmdOk.Text = "Cancel"
        '
        'tblMain
        '
        Me.tblMain.DesignerFlags = 1
        Me.tblMain.DockWithinContainer = Me
        Me.tblMain.ImageListSmall = Me.ImageList1
        Me.tblMain.ShowFullMenusDelay = 500
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Floating
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.FloatingLocation = New System.Drawing.Point(2185, 260)
        UltraToolbar1.FloatingSize = New System.Drawing.Size(100, 24)
        UltraToolbar1.Settings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        UltraToolbar1.Text = "Main"
        UltraToolbar1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool1})
        UltraToolbar1.Visible = False
        Me.tblMain.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Appearance15.Image = 21
        Resloved.SharedProps.AppearancesSmall.Appearance = Appearance15
        Resloved.SharedProps.Caption = "Resloved"
        Appearance16.Image = 22
        Ignore4.SharedProps.AppearancesSmall.Appearance = Appearance16
        Ignore4.SharedProps.Caption = "Ignore"
        Appearance17.Image = 20
        Alter.SharedProps.AppearancesSmall.Appearance = Appearance17
        Alter.SharedProps.Caption = "View/Alter"
        Appearance18.Image = 19
        Drop1.SharedProps.AppearancesSmall.Appearance = Appearance18
        Drop1.SharedProps.Caption = "Drop/Add"
        Appearance19.Image = 23
        Replace.SharedProps.AppearancesSmall.Appearance = Appearance19
        Replace.SharedProps.Caption = "Replace"
        Appearance20.Image = 22
        IgnoreAll.SharedProps.AppearancesSmall.Appearance = Appearance20
        IgnoreAll.SharedProps.Caption = "Ignore All"
        Appearance22.Image = 19
        DropAll.SharedProps.AppearancesSmall.Appearance = Appearance22
        DropAll.SharedProps.Caption = "Drop All"
        PopupMenuTool2.SharedProps.Caption = "popupMenu"
        AutoAlter2.InstanceProps.IsFirstInGroup = True
        Resloved2.InstanceProps.IsFirstInGroup = True
        Alter2.InstanceProps.IsFirstInGroup = True
        Drop.InstanceProps.IsFirstInGroup = True
        Replace2.InstanceProps.IsFirstInGroup = True
        PopupMenuTool2.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {AutoAlter2, Resloved2, IgnoreAll2, Ignore, Alter2, Drop, DropAll2, Replace2})
        Appearance21.Image = CType(resources.GetObject("Appearance21.Image"), Object)
        AutoAlter.SharedProps.AppearancesSmall.Appearance = Appearance21
        AutoAlter.SharedProps.Caption = "Auto Alter"
        Me.tblMain.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Resloved, Ignore4, Alter, Drop1, Replace, IgnoreAll, DropAll, PopupMenuTool2, AutoAlter})
        '
        '_QuickPack_Toolbars_Dock_Area_Left
        '
        Me._QuickPack_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._QuickPack_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
        Me._QuickPack_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._QuickPack_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._QuickPack_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 25)
        Me._QuickPack_Toolbars_Dock_Area_Left.Name = "_QuickPack_Toolbars_Dock_Area_Left"
        Me._QuickPack_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 333)
        Me._QuickPack_Toolbars_Dock_Area_Left.ToolbarsManager = Me.tblMain
        '
        '_QuickPack_Toolbars_Dock_Area_Right
        '
        Me._QuickPack_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._QuickPack_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._QuickPack_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._QuickPack_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._QuickPack_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(584, 25)
        Me._QuickPack_Toolbars_Dock_Area_Right.Name = "_QuickPack_Toolbars_Dock_Area_Right"
        Me._QuickPack_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 333)
        Me._QuickPack_Toolbars_Dock_Area_Right.ToolbarsManager = Me.tblMain
        '
        '_QuickPack_Toolbars_Dock_Area_Top
        '
        Me._QuickPack_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._QuickPack_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._QuickPack_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._QuickPack_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._QuickPack_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._QuickPack_Toolbars_Dock_Area_Top.Name = "_QuickPack_Toolbars_Dock_Area_Top"
        Me._QuickPack_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(584, 25)
        Me._QuickPack_Toolbars_Dock_Area_Top.ToolbarsManager = Me.tblMain
        '
        '_QuickPack_Toolbars_Dock_Area_Bottom
        '
        Me._QuickPack_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._QuickPack_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._QuickPack_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._QuickPack_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._QuickPack_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 358)
        Me._QuickPack_Toolbars_Dock_Area_Bottom.Name = "_QuickPack_Toolbars_Dock_Area_Bottom"
        Me._QuickPack_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(584, 0)
        Me._QuickPack_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.tblMain
        '
        'QuickPack
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(584, 381)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.otpInfo)
        Me.Controls.Add(Me._QuickPack_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._QuickPack_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._QuickPack_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._QuickPack_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me.sbMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "QuickPack"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "NordeFen™ Status Window"
        Me.pageStatus.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pageSection.ResumeLayout(False)
        Me.pageSettings.ResumeLayout(False)
        Me.pagePages.ResumeLayout(False)
        Me.pageModules.ResumeLayout(False)
        Me.pageSP.ResumeLayout(False)
        Me.pageTable.ResumeLayout(False)
        Me.pageFile.ResumeLayout(False)
        Me.pageDepend.ResumeLayout(False)
        Me.pageTasks.ResumeLayout(False)
        Me.pageLinks.ResumeLayout(False)
        Me.pageLog.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMain.ResumeLayout(False)
        CType(Me.tblMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
