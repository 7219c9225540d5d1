Partial Class Browser
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents SmartToolBar1 As Xceed.SmartUI.Controls.ToolBar.SmartToolBar
    Friend WithEvents tBack As Xceed.SmartUI.Controls.ToolBar.Tool
    Friend WithEvents tForward As Xceed.SmartUI.Controls.ToolBar.Tool
    Friend WithEvents SeparatorTool1 As Xceed.SmartUI.Controls.ToolBar.SeparatorTool
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents SeparatorTool2 As Xceed.SmartUI.Controls.ToolBar.SeparatorTool
    Friend WithEvents tTear As Xceed.SmartUI.Controls.ToolBar.Tool
    Friend WithEvents tFeedback As Xceed.SmartUI.Controls.ToolBar.Tool
    Friend WithEvents tApp As Xceed.SmartUI.Controls.ToolBar.Tool
    Friend WithEvents tHome As Xceed.SmartUI.Controls.ToolBar.Tool
    Friend WithEvents SeparatorTool3 As Xceed.SmartUI.Controls.ToolBar.SeparatorTool
    Friend WithEvents lblTitle As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents HtmlEditor1 As Comzept.Genesis.NetRix.HtmlEditor
    Friend WithEvents treeHistory As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents tabMain As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Browser))
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.HtmlEditor1 = New Comzept.Genesis.NetRix.HtmlEditor
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.treeHistory = New Infragistics.Win.UltraWinTree.UltraTree
        Me.SmartToolBar1 = New Xceed.SmartUI.Controls.ToolBar.SmartToolBar(Me.components)
        Me.tTear = New Xceed.SmartUI.Controls.ToolBar.Tool("Tear", 2)
        Me.SeparatorTool1 = New Xceed.SmartUI.Controls.ToolBar.SeparatorTool
        Me.tBack = New Xceed.SmartUI.Controls.ToolBar.Tool("Back", 0)
        Me.tForward = New Xceed.SmartUI.Controls.ToolBar.Tool("Forward", 1)
        Me.SeparatorTool2 = New Xceed.SmartUI.Controls.ToolBar.SeparatorTool
        Me.tHome = New Xceed.SmartUI.Controls.ToolBar.Tool(5)
        Me.tApp = New Xceed.SmartUI.Controls.ToolBar.Tool("beldaVan", 3)
        Me.SeparatorTool3 = New Xceed.SmartUI.Controls.ToolBar.SeparatorTool
        Me.tFeedback = New Xceed.SmartUI.Controls.ToolBar.Tool("Feedback", 4)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblTitle = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.tabMain = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.UltraTabPageControl1.SuspendLayout()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.treeHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.HtmlEditor1)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(1, 1)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(446, 284)
        '
        'HtmlEditor1
        '
        Me.HtmlEditor1.BordersVisible = False
        Me.HtmlEditor1.DesignModeEnabled = False
        Me.HtmlEditor1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlEditor1.FlatScrollBars = True
        Me.HtmlEditor1.IsFileBasedDocument = True
        Me.HtmlEditor1.Location = New System.Drawing.Point(0, 0)
        Me.HtmlEditor1.Name = "HtmlEditor1"
        Me.HtmlEditor1.Size = New System.Drawing.Size(446, 284)
        Me.HtmlEditor1.TabIndex = 0
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.treeHistory)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(446, 284)
        '
        'treeHistory
        '
        Me.treeHistory.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.treeHistory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeHistory.FullRowSelect = True
        Me.treeHistory.Location = New System.Drawing.Point(0, 0)
        Me.treeHistory.Name = "treeHistory"
        Me.treeHistory.ShowRootLines = False
        Me.treeHistory.Size = New System.Drawing.Size(446, 284)
        Me.treeHistory.TabIndex = 0
        '
        'SmartToolBar1
        '
        Me.SmartToolBar1.Items.AddRange(New System.Object() {Me.tTear, Me.SeparatorTool1, Me.tBack, Me.tForward, Me.SeparatorTool2, Me.tHome, Me.tApp, Me.SeparatorTool3, Me.tFeedback})
        Me.SmartToolBar1.ItemsImageList = Me.ImageList1
        Me.SmartToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.SmartToolBar1.Name = "SmartToolBar1"
        Me.SmartToolBar1.Size = New System.Drawing.Size(448, 26)
        Me.SmartToolBar1.TabIndex = 1
        Me.SmartToolBar1.Text = "SmartToolBar1"
        '
        'tTear
        '
        Me.tTear.ImageIndex = 2
        Me.tTear.Text = "Tear"
        '
        'tBack
        '
        Me.tBack.ImageIndex = 0
        Me.tBack.Text = "Back"
        '
        'tForward
        '
        Me.tForward.ImageIndex = 1
        Me.tForward.Text = "Forward"
        '
        'tHome
        '
        Me.tHome.ImageIndex = 5
        Me.tHome.ToolTipText = "Home"
        '
        'tApp
        '
        Me.tApp.ImageIndex = 3
        Me.tApp.Text = "beldaVan"
        '
        'tFeedback
        '
        Me.tFeedback.ImageIndex = 4
        Me.tFeedback.Text = "Feedback"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'lblTitle
        '
        Appearance2.TextHAlign = Infragistics.Win.HAlign.Center
        Me.lblTitle.Appearance = Appearance2
        Me.lblTitle.BorderStyle = Infragistics.Win.UIElementBorderStyle.Rounded1
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Enabled = False
        Me.lblTitle.Location = New System.Drawing.Point(0, 26)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(448, 21)
        Me.lblTitle.TabIndex = 2
        '
        'tabMain
        '
        Me.tabMain.BackColor = System.Drawing.SystemColors.Window
        Me.tabMain.Controls.Add(Me.UltraTabPageControl1)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl2)
        Me.tabMain.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.ImageList = Me.ImageList1
        Me.tabMain.Location = New System.Drawing.Point(0, 47)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tabMain.Size = New System.Drawing.Size(448, 305)
        Me.tabMain.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Office2003
        Appearance3.BackColor = System.Drawing.SystemColors.Control
        Me.tabMain.TabHeaderAreaAppearance = Appearance3
        Me.tabMain.TabIndex = 3
        Me.tabMain.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.BottomLeft
        Appearance4.Image = 3
        UltraTab1.Appearance = Appearance4
        UltraTab1.Key = "Browser"
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Browser"
        UltraTab2.Key = "History"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "History"
        Me.tabMain.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(446, 284)
        '
        'Browser
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(448, 352)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.SmartToolBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "Browser"
        Me.Text = "Browser"
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.UltraTabPageControl2.ResumeLayout(False)
        CType(Me.treeHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
