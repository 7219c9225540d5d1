Imports System.IO
Imports System.ComponentModel

Imports beldaVan.Service.Core
Imports beldaVan.Service.[Interface].Forms
Imports Microsoft.ApplicationBlocks.Updater

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinStatusBar
Imports System.ServiceProcess

Partial Public Class Master
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Master))
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraStatusPanel1 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim UltraStatusPanel2 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraStatusPanel3 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.smbMain = New Xceed.SmartUI.Controls.MenuBar.SmartMenuBar(Me.components)
        Me.mnuServiceState = New Xceed.SmartUI.Controls.ToolBar.MixedTool(0)
        Me.mnuServiceEnabled = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Service Enabled", 41)
        Me.mnuServiceDisabled = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Service Disabled", 40)
        Me.mnuServiceSep = New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
        Me.mnuRunInteractive = New Xceed.SmartUI.Controls.MenuBar.CheckMenuItem("Run Interactive", 42)
        Me.mnuServiceSep2 = New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
        Me.mnuServiceStatus = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Service is stopping", 43)
        Me.MainMenuItem1 = New Xceed.SmartUI.Controls.MenuBar.MainMenuItem("File")
        Me.mnuNew = New Xceed.SmartUI.Controls.MenuBar.MenuItem("New", 2)
        Me.mnuOpen = New Xceed.SmartUI.Controls.MenuBar.PopupMenuItem("Open", 4)
        Me.mnuClose = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Close", 5)
        Me.mnuSave = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Save", 7)
        Me.mnuSaveAs = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Save As...", 27)
        Me.SeparatorMenuItem5 = New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
        Me.mnuPrint = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Print", 8)
        Me.SeparatorMenuItem2 = New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
        Me.mnuExit = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Exit", 9)
        Me.mnuEdit = New Xceed.SmartUI.Controls.MenuBar.MainMenuItem("Edit")
        Me.mnuEditUndo = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Undo", 14)
        Me.SeparatorMenuItem1 = New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
        Me.mnuEditCut = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Cut", 10)
        Me.mnuEditCopy = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Copy", 6)
        Me.mnuEditPaste = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Paste", 11)
        Me.SeparatorMenuItem9 = New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
        Me.mnuEditSelectAll = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Select All")
        Me.mnuEditFind = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Find", 12)
        Me.SeparatorMenuItem10 = New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
        Me.mnuEditRefresh = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Refresh", 13)
        Me.mnuWindow = New Xceed.SmartUI.Controls.MenuBar.MainMenuItem("Window")
        Me.mnuWorkspace = New Xceed.SmartUI.Controls.MenuBar.PopupMenuItem("Workspace", 24)
        Me.mnuCloseAll = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Close All Windows", 35)
        Me.SeparatorMenuItem3 = New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
        Me.SeparatorMenuItem6 = New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
        Me.mnuHub = New Xceed.SmartUI.Controls.MenuBar.CheckMenuItem("Hub Explorer", 15)
        Me.mnuProperty = New Xceed.SmartUI.Controls.MenuBar.CheckMenuItem("Property View", 19)
        Me.mnuSiteListing = New Xceed.SmartUI.Controls.MenuBar.CheckMenuItem("Site Listings", 26)
        Me.SeparatorMenuItem7 = New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
        Me.mnuServiceView = New Xceed.SmartUI.Controls.MenuBar.CheckMenuItem("Service Explorer", 16)
        Me.mnuSTasks = New Xceed.SmartUI.Controls.MenuBar.CheckMenuItem("Service Tasks", 21)
        Me.mnuSEvents = New Xceed.SmartUI.Controls.MenuBar.CheckMenuItem("Service Events", 22)
        Me.SeparatorMenuItem8 = New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
        Me.mnuATasks = New Xceed.SmartUI.Controls.MenuBar.CheckMenuItem("Application Tasks", 44)
        Me.mnuAEvents = New Xceed.SmartUI.Controls.MenuBar.CheckMenuItem("Application Events", 23)
        Me.mnuDynaHelp = New Xceed.SmartUI.Controls.MenuBar.CheckMenuItem("Dynamic Help", 18)
        Me.mnuHelp = New Xceed.SmartUI.Controls.MenuBar.MainMenuItem("Help")
        Me.mnuContext = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Context", 28)
        Me.mnuBrowser = New Xceed.SmartUI.Controls.MenuBar.CheckMenuItem("Index", 29)
        Me.mnuSearch = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Search", 30)
        Me.SeparatorMenuItem4 = New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
        Me.mnuCheckUpdate = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Check for update", 31)
        Me.mnuDesigner = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Request Designer License", 32)
        Me.mnuDeveloper = New Xceed.SmartUI.Controls.MenuBar.MenuItem("Request Developer License", 33)
        Me.SeparatorMenuItem12 = New Xceed.SmartUI.Controls.MenuBar.SeparatorMenuItem
        Me.mnuAbout = New Xceed.SmartUI.Controls.MenuBar.MenuItem("About beldaVan", 34)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.MenuItem2 = New Xceed.SmartUI.Controls.MenuBar.MenuItem
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.sbMain = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar
        Me.dsMain = New AxBrileRix.AxDockStudio
        CType(Me.smbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList2
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'smbMain
        '
        Me.smbMain.Items.AddRange(New Object() {Me.mnuServiceState, Me.MainMenuItem1, Me.mnuEdit, Me.mnuWindow, Me.mnuHelp})
        Me.smbMain.ItemsImageList = Me.ImageList1
        Me.smbMain.Location = New System.Drawing.Point(0, 0)
        Me.smbMain.Name = "smbMain"
        Me.smbMain.Size = New System.Drawing.Size(736, 26)
        Me.smbMain.TabIndex = 6
        Me.smbMain.UIStyle = CType(3, Xceed.SmartUI.UIStyle.UIStyle)
        '
        'mnuServiceState
        '
        Me.mnuServiceState.ImageIndex = 0
        Me.mnuServiceState.Items.AddRange(New Object() {Me.mnuServiceEnabled, Me.mnuServiceDisabled, Me.mnuServiceSep, Me.mnuRunInteractive, Me.mnuServiceSep2, Me.mnuServiceStatus})
        '
        'mnuServiceEnabled
        '
        Me.mnuServiceEnabled.ImageIndex = 41
        Me.mnuServiceEnabled.Text = "Service Enabled"
        '
        'mnuServiceDisabled
        '
        Me.mnuServiceDisabled.ImageIndex = 40
        Me.mnuServiceDisabled.Text = "Service Disabled"
        '
        'mnuRunInteractive
        '
        Me.mnuRunInteractive.ImageIndex = 42
        Me.mnuRunInteractive.Text = "Run Interactive"
        '
        'mnuServiceStatus
        '
        Me.mnuServiceStatus.ImageIndex = 43
        Me.mnuServiceStatus.Text = "Service is stopping"
        '
        'MainMenuItem1
        '
        Me.MainMenuItem1.Items.AddRange(New Object() {Me.mnuNew, Me.mnuOpen, Me.mnuClose, Me.mnuSave, Me.mnuSaveAs, Me.SeparatorMenuItem5, Me.mnuPrint, Me.SeparatorMenuItem2, Me.mnuExit})
        Me.MainMenuItem1.Text = "File"
        '
        'mnuNew
        '
        Me.mnuNew.ImageIndex = 2
        Me.mnuNew.Text = "New"
        '
        'mnuOpen
        '
        Me.mnuOpen.ImageIndex = 4
        Me.mnuOpen.Text = "Open"
        '
        'mnuClose
        '
        Me.mnuClose.ImageIndex = 5
        Me.mnuClose.OnlyInExtendMode = True
        Me.mnuClose.Text = "Close"
        '
        'mnuSave
        '
        Me.mnuSave.ImageIndex = 7
        Me.mnuSave.Text = "Save"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.ImageIndex = 27
        Me.mnuSaveAs.OnlyInExtendMode = True
        Me.mnuSaveAs.Text = "Save As..."
        '
        'mnuPrint
        '
        Me.mnuPrint.ImageIndex = 8
        Me.mnuPrint.Text = "Print"
        '
        'mnuExit
        '
        Me.mnuExit.ImageIndex = 9
        Me.mnuExit.Text = "Exit"
        '
        'mnuEdit
        '
        Me.mnuEdit.Items.AddRange(New Object() {Me.mnuEditUndo, Me.SeparatorMenuItem1, Me.mnuEditCut, Me.mnuEditCopy, Me.mnuEditPaste, Me.SeparatorMenuItem9, Me.mnuEditSelectAll, Me.mnuEditFind, Me.SeparatorMenuItem10, Me.mnuEditRefresh})
        Me.mnuEdit.Text = "Edit"
        '
        'mnuEditUndo
        '
        Me.mnuEditUndo.ImageIndex = 14
        Me.mnuEditUndo.Text = "Undo"
        '
        'mnuEditCut
        '
        Me.mnuEditCut.ImageIndex = 10
        Me.mnuEditCut.Text = "Cut"
        '
        'mnuEditCopy
        '
        Me.mnuEditCopy.ImageIndex = 6
        Me.mnuEditCopy.Text = "Copy"
        '
        'mnuEditPaste
        '
        Me.mnuEditPaste.ImageIndex = 11
        Me.mnuEditPaste.Text = "Paste"
        '
        'mnuEditSelectAll
        '
        Me.mnuEditSelectAll.Text = "Select All"
        '
        'mnuEditFind
        '
        Me.mnuEditFind.ImageIndex = 12
        Me.mnuEditFind.Text = "Find"
        '
        'mnuEditRefresh
        '
        Me.mnuEditRefresh.ImageIndex = 13
        Me.mnuEditRefresh.Text = "Refresh"
        '
        'mnuWindow
        '
        Me.mnuWindow.Items.AddRange(New Object() {Me.mnuWorkspace, Me.SeparatorMenuItem6, Me.mnuHub, Me.mnuProperty, Me.mnuSiteListing, Me.SeparatorMenuItem7, Me.mnuServiceView, Me.mnuSTasks, Me.mnuSEvents, Me.SeparatorMenuItem8, Me.mnuATasks, Me.mnuAEvents, Me.mnuDynaHelp})
        Me.mnuWindow.Text = "Window"
        '
        'mnuWorkspace
        '
        Me.mnuWorkspace.ImageIndex = 24
        Me.mnuWorkspace.Items.AddRange(New Object() {Me.mnuCloseAll, Me.SeparatorMenuItem3})
        Me.mnuWorkspace.Text = "Workspace"
        '
        'mnuCloseAll
        '
        Me.mnuCloseAll.ImageIndex = 35
        Me.mnuCloseAll.Tag = "-1"
        Me.mnuCloseAll.Text = "Close All Windows"
        '
        'mnuHub
        '
        Me.mnuHub.ImageIndex = 15
        Me.mnuHub.Text = "Hub Explorer"
        '
        'mnuProperty
        '
        Me.mnuProperty.ImageIndex = 19
        Me.mnuProperty.Text = "Property View"
        '
        'mnuSiteListing
        '
        Me.mnuSiteListing.ImageIndex = 26
        Me.mnuSiteListing.Text = "Site Listings"
        '
        'mnuServiceView
        '
        Me.mnuServiceView.DownImageIndex = 16
        Me.mnuServiceView.ImageIndex = 16
        Me.mnuServiceView.Text = "Service Explorer"
        '
        'mnuSTasks
        '
        Me.mnuSTasks.ImageIndex = 21
        Me.mnuSTasks.Text = "Service Tasks"
        '
        'mnuSEvents
        '
        Me.mnuSEvents.ImageIndex = 22
        Me.mnuSEvents.Text = "Service Events"
        '
        'mnuATasks
        '
        Me.mnuATasks.ImageIndex = 44
        Me.mnuATasks.Text = "Application Tasks"
        '
        'mnuAEvents
        '
        Me.mnuAEvents.ImageIndex = 23
        Me.mnuAEvents.Text = "Application Events"
        '
        'mnuDynaHelp
        '
        Me.mnuDynaHelp.ImageIndex = 18
        Me.mnuDynaHelp.Text = "Dynamic Help"
        '
        'mnuHelp
        '
        Me.mnuHelp.Items.AddRange(New Object() {Me.mnuContext, Me.mnuBrowser, Me.mnuSearch, Me.SeparatorMenuItem4, Me.mnuCheckUpdate, Me.mnuDesigner, Me.mnuDeveloper, Me.SeparatorMenuItem12, Me.mnuAbout})
        Me.mnuHelp.Text = "Help"
        '
        'mnuContext
        '
        Me.mnuContext.ImageIndex = 28
        Me.mnuContext.Text = "Context"
        '
        'mnuBrowser
        '
        Me.mnuBrowser.ImageIndex = 29
        Me.mnuBrowser.Text = "Index"
        '
        'mnuSearch
        '
        Me.mnuSearch.ImageIndex = 30
        Me.mnuSearch.Text = "Search"
        '
        'mnuCheckUpdate
        '
        Me.mnuCheckUpdate.ImageIndex = 31
        Me.mnuCheckUpdate.Text = "Check for update"
        '
        'mnuDesigner
        '
        Me.mnuDesigner.ImageIndex = 32
        Me.mnuDesigner.Text = "Request Designer License"
        '
        'mnuDeveloper
        '
        Me.mnuDeveloper.ImageIndex = 33
        Me.mnuDeveloper.Text = "Request Developer License"
        '
        'mnuAbout
        '
        Me.mnuAbout.ImageIndex = 34
        Me.mnuAbout.Text = "About beldaVan"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'sbMain
        '
        Appearance4.BackColor = System.Drawing.SystemColors.Control
        Me.sbMain.Appearance = Appearance4
        Me.sbMain.BorderStylePanel = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.sbMain.ImageList = Me.ImageList2
        Me.sbMain.Location = New System.Drawing.Point(0, 510)
        Me.sbMain.Name = "sbMain"
        UltraStatusPanel1.Key = "Content"
        UltraStatusPanel1.Padding = New System.Drawing.Size(5, 0)
        UltraStatusPanel1.SizingMode = CType(3, Infragistics.Win.UltraWinStatusBar.PanelSizingMode)
        UltraStatusPanel1.Style = CType(0, Infragistics.Win.UltraWinStatusBar.PanelStyle)
        UltraStatusPanel2.Key = "TotProgress"
        Appearance1.ForeColor = System.Drawing.SystemColors.Control
        UltraStatusPanel2.ProgressBarInfo.FillAppearance = Appearance1
        UltraStatusPanel2.ProgressBarInfo.Label = "[Value] - [Maximum]"
        UltraStatusPanel2.Style = CType(9, Infragistics.Win.UltraWinStatusBar.PanelStyle)
        UltraStatusPanel2.Width = 50
        UltraStatusPanel3.Key = "Progress"
        UltraStatusPanel3.Style = CType(9, Infragistics.Win.UltraWinStatusBar.PanelStyle)
        UltraStatusPanel3.Width = 120
        Me.sbMain.Panels.AddRange(New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel() {UltraStatusPanel1, UltraStatusPanel2, UltraStatusPanel3})
        Me.sbMain.Size = New System.Drawing.Size(736, 23)
        Me.sbMain.TabIndex = 8
        '
        'dsMain
        '
        Me.dsMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dsMain.Enabled = True
        Me.dsMain.Location = New System.Drawing.Point(0, 26)
        Me.dsMain.Name = "dsMain"
        Me.dsMain.OcxState = CType(resources.GetObject("dsMain.OcxState"), System.Windows.Forms.AxHost.State)
        Me.dsMain.Size = New System.Drawing.Size(736, 484)
        Me.dsMain.TabIndex = 9
        '
        'Master
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(736, 533)
        Me.Controls.Add(Me.dsMain)
        Me.Controls.Add(Me.sbMain)
        Me.Controls.Add(Me.smbMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Master"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "beldaVan™ Administration Client"
        CType(Me.smbMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
