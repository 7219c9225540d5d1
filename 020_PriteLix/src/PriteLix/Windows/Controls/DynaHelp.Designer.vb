Namespace PriteLix.Windows.Controls
Partial Class DynaHelp
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            If Not (_license Is Nothing) Then
                _license.Dispose()
                _license = Nothing
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents tabMain As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents lblFound As System.Windows.Forms.Label
    Friend WithEvents lblSelect As System.Windows.Forms.Label
    Friend WithEvents lblIndex As System.Windows.Forms.Label
    Friend WithEvents pnlSMain As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents cboIndex As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cboSearch As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cmdDisplay2 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdDisplay As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdListTopics As Infragistics.Win.Misc.UltraButton
    Friend WithEvents trvIndex As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents trvContent As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents lsvSearch As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents lsvIndex As Infragistics.Win.UltraWinTree.UltraTree

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(DynaHelp))
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.trvContent = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.cmdDisplay2 = New Infragistics.Win.Misc.UltraButton()
        Me.cboIndex = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.pnlSMain = New System.Windows.Forms.Panel()
        Me.trvIndex = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.lsvIndex = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.lblIndex = New System.Windows.Forms.Label()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.cmdListTopics = New Infragistics.Win.Misc.UltraButton()
        Me.cmdDisplay = New Infragistics.Win.Misc.UltraButton()
        Me.cboSearch = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lsvSearch = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.lblFound = New System.Windows.Forms.Label()
        Me.lblSelect = New System.Windows.Forms.Label()
        Me.tabMain = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.trvContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.cboIndex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSMain.SuspendLayout()
        CType(Me.trvIndex, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lsvIndex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl3.SuspendLayout()
        CType(Me.cboSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lsvSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.trvContent)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(268, 486)
        '
        'trvContent
        '
        Me.trvContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trvContent.BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.trvContent.ImageList = Me.ImageList1
        Me.trvContent.Location = New System.Drawing.Point(4, 4)
        Me.trvContent.Name = "trvContent"
        Me.trvContent.ShowRootLines = False
        Me.trvContent.Size = New System.Drawing.Size(262, 479)
        Me.trvContent.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.cmdDisplay2)
        Me.UltraTabPageControl2.Controls.Add(Me.cboIndex)
        Me.UltraTabPageControl2.Controls.Add(Me.pnlSMain)
        Me.UltraTabPageControl2.Controls.Add(Me.lblIndex)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(268, 486)
        '
        'cmdDisplay2
        '
        Me.cmdDisplay2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDisplay2.ButtonStyle = CType(2, Infragistics.Win.UIElementButtonStyle)
        Me.cmdDisplay2.Location = New System.Drawing.Point(178, 457)
        Me.cmdDisplay2.Name = "cmdDisplay2"
        Me.cmdDisplay2.Size = New System.Drawing.Size(80, 24)
        Me.cmdDisplay2.TabIndex = 19
        Me.cmdDisplay2.Text = "Display"
        '
        'cboIndex
        '
        Me.cboIndex.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboIndex.BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.cboIndex.ButtonStyle = CType(6, Infragistics.Win.UIElementButtonStyle)
        Me.cboIndex.Location = New System.Drawing.Point(4, 24)
        Me.cboIndex.Name = "cboIndex"
        Me.cboIndex.Size = New System.Drawing.Size(262, 21)
        Me.cboIndex.TabIndex = 18
        '
        'pnlSMain
        '
        Me.pnlSMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSMain.Controls.Add(Me.trvIndex)
        Me.pnlSMain.Controls.Add(Me.Splitter1)
        Me.pnlSMain.Controls.Add(Me.lsvIndex)
        Me.pnlSMain.Location = New System.Drawing.Point(4, 48)
        Me.pnlSMain.Name = "pnlSMain"
        Me.pnlSMain.Size = New System.Drawing.Size(262, 405)
        Me.pnlSMain.TabIndex = 17
        '
        'trvIndex
        '
        Me.trvIndex.BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.trvIndex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvIndex.ImageList = Me.ImageList1
        Me.trvIndex.Location = New System.Drawing.Point(0, 0)
        Me.trvIndex.Name = "trvIndex"
        Me.trvIndex.ShowRootLines = False
        Me.trvIndex.Size = New System.Drawing.Size(262, 289)
        Me.trvIndex.TabIndex = 23
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 289)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(262, 4)
        Me.Splitter1.TabIndex = 22
        Me.Splitter1.TabStop = False
        '
        'lsvIndex
        '
        Me.lsvIndex.BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.lsvIndex.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lsvIndex.ImageList = Me.ImageList1
        Me.lsvIndex.Location = New System.Drawing.Point(0, 293)
        Me.lsvIndex.Name = "lsvIndex"
        Me.lsvIndex.ShowRootLines = False
        Me.lsvIndex.Size = New System.Drawing.Size(262, 112)
        Me.lsvIndex.TabIndex = 21
        '
        'lblIndex
        '
        Me.lblIndex.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblIndex.BackColor = System.Drawing.Color.Transparent
        Me.lblIndex.Location = New System.Drawing.Point(4, 4)
        Me.lblIndex.Name = "lblIndex"
        Me.lblIndex.Size = New System.Drawing.Size(254, 16)
        Me.lblIndex.TabIndex = 16
        Me.lblIndex.Text = "Type in the keyword to find:"
        Me.lblIndex.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.cmdListTopics)
        Me.UltraTabPageControl3.Controls.Add(Me.cmdDisplay)
        Me.UltraTabPageControl3.Controls.Add(Me.cboSearch)
        Me.UltraTabPageControl3.Controls.Add(Me.lsvSearch)
        Me.UltraTabPageControl3.Controls.Add(Me.lblSearch)
        Me.UltraTabPageControl3.Controls.Add(Me.lblFound)
        Me.UltraTabPageControl3.Controls.Add(Me.lblSelect)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(2, 2)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(268, 486)
        '
        'cmdListTopics
        '
        Me.cmdListTopics.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdListTopics.ButtonStyle = CType(2, Infragistics.Win.UIElementButtonStyle)
        Me.cmdListTopics.Location = New System.Drawing.Point(98, 48)
        Me.cmdListTopics.Name = "cmdListTopics"
        Me.cmdListTopics.Size = New System.Drawing.Size(80, 24)
        Me.cmdListTopics.TabIndex = 25
        Me.cmdListTopics.Text = "List Topics"
        '
        'cmdDisplay
        '
        Me.cmdDisplay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDisplay.ButtonStyle = CType(2, Infragistics.Win.UIElementButtonStyle)
        Me.cmdDisplay.Location = New System.Drawing.Point(186, 48)
        Me.cmdDisplay.Name = "cmdDisplay"
        Me.cmdDisplay.Size = New System.Drawing.Size(80, 24)
        Me.cmdDisplay.TabIndex = 24
        Me.cmdDisplay.Text = "Display"
        '
        'cboSearch
        '
        Me.cboSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSearch.BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.cboSearch.ButtonStyle = CType(6, Infragistics.Win.UIElementButtonStyle)
        Me.cboSearch.Location = New System.Drawing.Point(4, 24)
        Me.cboSearch.Name = "cboSearch"
        Me.cboSearch.Size = New System.Drawing.Size(262, 21)
        Me.cboSearch.TabIndex = 23
        '
        'lsvSearch
        '
        Me.lsvSearch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsvSearch.BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.lsvSearch.ImageList = Me.ImageList1
        Me.lsvSearch.Location = New System.Drawing.Point(4, 96)
        Me.lsvSearch.Name = "lsvSearch"
        Me.lsvSearch.ShowRootLines = False
        Me.lsvSearch.Size = New System.Drawing.Size(262, 387)
        Me.lsvSearch.TabIndex = 22
        '
        'lblSearch
        '
        Me.lblSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSearch.BackColor = System.Drawing.Color.Transparent
        Me.lblSearch.Location = New System.Drawing.Point(4, 4)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(254, 16)
        Me.lblSearch.TabIndex = 21
        Me.lblSearch.Text = "Type in the word(s) to search for:"
        Me.lblSearch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFound
        '
        Me.lblFound.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFound.BackColor = System.Drawing.Color.Transparent
        Me.lblFound.Location = New System.Drawing.Point(168, 80)
        Me.lblFound.Name = "lblFound"
        Me.lblFound.Size = New System.Drawing.Size(88, 16)
        Me.lblFound.TabIndex = 20
        Me.lblFound.Text = "Found: 0"
        Me.lblFound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSelect
        '
        Me.lblSelect.BackColor = System.Drawing.Color.Transparent
        Me.lblSelect.Location = New System.Drawing.Point(8, 80)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(96, 16)
        Me.lblSelect.TabIndex = 18
        Me.lblSelect.Text = "Select Topics:"
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl1)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl2)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl3)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.ImageList = Me.ImageList1
        Me.tabMain.Location = New System.Drawing.Point(0, 0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tabMain.Size = New System.Drawing.Size(272, 512)
        Me.tabMain.TabIndex = 7
        Me.tabMain.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.BottomLeft
        Appearance7.Image = 4
        UltraTab1.Appearance = Appearance7
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Contents"
        Appearance8.Image = 2
        UltraTab2.Appearance = Appearance8
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "Index"
        Appearance9.Image = 3
        UltraTab3.Appearance = Appearance9
        UltraTab3.TabPage = Me.UltraTabPageControl3
        UltraTab3.Text = "Search"
        Me.tabMain.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(268, 486)
        '
        'DynaHelp
        '
        Me.Controls.Add(Me.tabMain)
        Me.Name = "DynaHelp"
        Me.Size = New System.Drawing.Size(272, 512)
        Me.UltraTabPageControl1.ResumeLayout(False)
        CType(Me.trvContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        CType(Me.cboIndex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSMain.ResumeLayout(False)
        CType(Me.trvIndex, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lsvIndex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl3.ResumeLayout(False)
        CType(Me.cboSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lsvSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
