Namespace Support.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DirectoryManager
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
    Friend WithEvents _DirectoryManagerUnpinnedTabAreaLeft As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _DirectoryManagerUnpinnedTabAreaRight As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _DirectoryManagerUnpinnedTabAreaTop As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _DirectoryManagerUnpinnedTabAreaBottom As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _DirectoryManagerAutoHideControl As Infragistics.Win.UltraWinDock.AutoHideControl
    Friend WithEvents UltraDockManager1 As Infragistics.Win.UltraWinDock.UltraDockManager
    Friend WithEvents tbMain As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _DirectoryManager_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _DirectoryManager_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _DirectoryManager_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _DirectoryManager_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents DirectoryManager_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents DirectoryTree1 As beldaVan.Support.Controls.DirectoryTree
    Friend WithEvents LoadingControl1 As beldaVan.Support.Controls.LoadingControl
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents imlList As System.Windows.Forms.ImageList
    Friend WithEvents fileGrid As Infragistics.Win.UltraWinGrid.UltraGrid

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("OrderMain")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddFile")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete File")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Sync File")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Sync Directory")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Sync All")
        Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("ShowDir", "")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Refresh")
        Dim LabelTool1 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("Filler")
        Dim StateButtonTool2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Editors", "")
        Dim UltraTaskPaneToolbar1 As Infragistics.Win.UltraWinToolbars.UltraTaskPaneToolbar = New Infragistics.Win.UltraWinToolbars.UltraTaskPaneToolbar("Tasks")
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim TaskPaneTool1 As Infragistics.Win.UltraWinToolbars.TaskPaneTool = New Infragistics.Win.UltraWinToolbars.TaskPaneTool("TreeEditor")
        Dim TaskPaneTool2 As Infragistics.Win.UltraWinToolbars.TaskPaneTool = New Infragistics.Win.UltraWinToolbars.TaskPaneTool("TreeEditor")
        Dim LabelTool2 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("Filler")
        Dim StateButtonTool3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Editors", "")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(DirectoryManager))
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddFile")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Rename")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete File")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Sync Directory")
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Sync All")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Refresh")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Sync File")
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool4 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("ShowDir", "")
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("File Menu")
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Sync File")
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete File")
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("files", -1)
        Dim UltraGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("status")
        Dim UltraGridColumn2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("name")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridColumn3 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("path")
        Dim UltraGridColumn4 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ftype")
        Dim UltraGridColumn5 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("fsize")
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridColumn6 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("fdate")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridColumn7 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("isdir")
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.DirectoryTree1 = New beldaVan.Support.Controls.DirectoryTree
        Me._DirectoryManagerUnpinnedTabAreaLeft = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me.UltraDockManager1 = New Infragistics.Win.UltraWinDock.UltraDockManager(Me.components)
        Me._DirectoryManagerUnpinnedTabAreaRight = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._DirectoryManagerUnpinnedTabAreaTop = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._DirectoryManagerUnpinnedTabAreaBottom = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._DirectoryManagerAutoHideControl = New Infragistics.Win.UltraWinDock.AutoHideControl
        Me.tbMain = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.fileGrid = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.imlList = New System.Windows.Forms.ImageList(Me.components)
        Me._DirectoryManager_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._DirectoryManager_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._DirectoryManager_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._DirectoryManager_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.DirectoryManager_Fill_Panel = New System.Windows.Forms.Panel
        Me.LoadingControl1 = New beldaVan.Support.Controls.LoadingControl
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        CType(Me.UltraDockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fileGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DirectoryManager_Fill_Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'DirectoryTree1
        '
        Me.DirectoryTree1.Location = New System.Drawing.Point(8, 96)
        Me.DirectoryTree1.Name = "DirectoryTree1"
        Me.DirectoryTree1.Size = New System.Drawing.Size(232, 416)
        Me.DirectoryTree1.TabIndex = 0
        '
        '_DirectoryManagerUnpinnedTabAreaLeft
        '
        Me._DirectoryManagerUnpinnedTabAreaLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me._DirectoryManagerUnpinnedTabAreaLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._DirectoryManagerUnpinnedTabAreaLeft.Location = New System.Drawing.Point(218, 26)
        Me._DirectoryManagerUnpinnedTabAreaLeft.Name = "_DirectoryManagerUnpinnedTabAreaLeft"
        Me._DirectoryManagerUnpinnedTabAreaLeft.Owner = Me.UltraDockManager1
        Me._DirectoryManagerUnpinnedTabAreaLeft.Size = New System.Drawing.Size(0, 443)
        Me._DirectoryManagerUnpinnedTabAreaLeft.TabIndex = 0
        '
        'UltraDockManager1
        '
        Me.UltraDockManager1.HostControl = Me
        '
        '_DirectoryManagerUnpinnedTabAreaRight
        '
        Me._DirectoryManagerUnpinnedTabAreaRight.Dock = System.Windows.Forms.DockStyle.Right
        Me._DirectoryManagerUnpinnedTabAreaRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._DirectoryManagerUnpinnedTabAreaRight.Location = New System.Drawing.Point(616, 26)
        Me._DirectoryManagerUnpinnedTabAreaRight.Name = "_DirectoryManagerUnpinnedTabAreaRight"
        Me._DirectoryManagerUnpinnedTabAreaRight.Owner = Me.UltraDockManager1
        Me._DirectoryManagerUnpinnedTabAreaRight.Size = New System.Drawing.Size(0, 443)
        Me._DirectoryManagerUnpinnedTabAreaRight.TabIndex = 1
        '
        '_DirectoryManagerUnpinnedTabAreaTop
        '
        Me._DirectoryManagerUnpinnedTabAreaTop.Dock = System.Windows.Forms.DockStyle.Top
        Me._DirectoryManagerUnpinnedTabAreaTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._DirectoryManagerUnpinnedTabAreaTop.Location = New System.Drawing.Point(218, 26)
        Me._DirectoryManagerUnpinnedTabAreaTop.Name = "_DirectoryManagerUnpinnedTabAreaTop"
        Me._DirectoryManagerUnpinnedTabAreaTop.Owner = Me.UltraDockManager1
        Me._DirectoryManagerUnpinnedTabAreaTop.Size = New System.Drawing.Size(398, 0)
        Me._DirectoryManagerUnpinnedTabAreaTop.TabIndex = 2
        '
        '_DirectoryManagerUnpinnedTabAreaBottom
        '
        Me._DirectoryManagerUnpinnedTabAreaBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._DirectoryManagerUnpinnedTabAreaBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._DirectoryManagerUnpinnedTabAreaBottom.Location = New System.Drawing.Point(218, 469)
        Me._DirectoryManagerUnpinnedTabAreaBottom.Name = "_DirectoryManagerUnpinnedTabAreaBottom"
        Me._DirectoryManagerUnpinnedTabAreaBottom.Owner = Me.UltraDockManager1
        Me._DirectoryManagerUnpinnedTabAreaBottom.Size = New System.Drawing.Size(398, 0)
        Me._DirectoryManagerUnpinnedTabAreaBottom.TabIndex = 3
        '
        '_DirectoryManagerAutoHideControl
        '
        Me._DirectoryManagerAutoHideControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._DirectoryManagerAutoHideControl.Location = New System.Drawing.Point(0, 0)
        Me._DirectoryManagerAutoHideControl.Name = "_DirectoryManagerAutoHideControl"
        Me._DirectoryManagerAutoHideControl.Owner = Me.UltraDockManager1
        Me._DirectoryManagerAutoHideControl.TabIndex = 4
        '
        'tbMain
        '
        Me.tbMain.DesignerFlags = 1
        Me.tbMain.DockWithinContainer = Me
        Me.tbMain.MdiMergeable = False
        Me.tbMain.ShowFullMenusDelay = 500
        Me.tbMain.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2000
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.IsMainMenuBar = True
        ButtonTool3.InstanceProps.IsFirstInGroup = True
        StateButtonTool1.InstanceProps.IsFirstInGroup = True
        ButtonTool6.InstanceProps.IsFirstInGroup = True
        StateButtonTool2.Checked = True
        UltraToolbar1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2, ButtonTool3, ButtonTool4, ButtonTool5, StateButtonTool1, ButtonTool6, LabelTool1, StateButtonTool2})
        Appearance1.BackColor = System.Drawing.Color.White
        UltraTaskPaneToolbar1.Appearance = Appearance1
        UltraTaskPaneToolbar1.DockedColumn = 0
        UltraTaskPaneToolbar1.DockedContentExtent = 215
        UltraTaskPaneToolbar1.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        UltraTaskPaneToolbar1.DockedRow = 0
        UltraTaskPaneToolbar1.FloatingContentSize = New System.Drawing.Size(196, 376)
        UltraTaskPaneToolbar1.FloatingLocation = New System.Drawing.Point(2334, 238)
        UltraTaskPaneToolbar1.FloatingSize = New System.Drawing.Size(196, 400)
        UltraTaskPaneToolbar1.HomeTaskPaneToolKey = "TreeEditor"
        UltraTaskPaneToolbar1.NavigationButtonStyle = CType(1, Infragistics.Win.UltraWinToolbars.NavigationButtonStyle)
        UltraTaskPaneToolbar1.SelectedTaskPaneToolKey = "TreeEditor"
        UltraTaskPaneToolbar1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {TaskPaneTool1})
        Me.tbMain.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1, UltraTaskPaneToolbar1})
        TaskPaneTool2.Control = Me.DirectoryTree1
        TaskPaneTool2.SharedProps.Caption = "Directory Tree"
        TaskPaneTool2.SharedProps.ShowInCustomizer = False
        LabelTool2.SharedProps.Spring = True
        StateButtonTool3.Checked = True
        Appearance2.Image = resources.GetObject("Appearance2.Image")
        StateButtonTool3.SharedProps.AppearancesSmall.Appearance = Appearance2
        StateButtonTool3.SharedProps.Caption = "Editors"
        Appearance3.Image = resources.GetObject("Appearance3.Image")
        ButtonTool7.SharedProps.AppearancesSmall.Appearance = Appearance3
        ButtonTool7.SharedProps.Caption = "Add File"
        ButtonTool7.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance4.Image = resources.GetObject("Appearance4.Image")
        ButtonTool8.SharedProps.AppearancesSmall.Appearance = Appearance4
        ButtonTool8.SharedProps.Caption = "Rename"
        ButtonTool8.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance5.Image = resources.GetObject("Appearance5.Image")
        ButtonTool9.SharedProps.AppearancesSmall.Appearance = Appearance5
        ButtonTool9.SharedProps.Caption = "Delete File"
        ButtonTool9.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance6.Image = resources.GetObject("Appearance6.Image")
        ButtonTool10.SharedProps.AppearancesSmall.Appearance = Appearance6
        ButtonTool10.SharedProps.Caption = "Sync Directory"
        ButtonTool10.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance7.Image = resources.GetObject("Appearance7.Image")
        ButtonTool11.SharedProps.AppearancesSmall.Appearance = Appearance7
        ButtonTool11.SharedProps.Caption = "Sync All"
        ButtonTool11.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance8.Image = resources.GetObject("Appearance8.Image")
        ButtonTool12.SharedProps.AppearancesSmall.Appearance = Appearance8
        ButtonTool12.SharedProps.Caption = "Refresh"
        Appearance9.Image = resources.GetObject("Appearance9.Image")
        ButtonTool13.SharedProps.AppearancesSmall.Appearance = Appearance9
        ButtonTool13.SharedProps.Caption = "Sync File"
        ButtonTool13.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance10.Image = resources.GetObject("Appearance10.Image")
        StateButtonTool4.SharedProps.AppearancesSmall.Appearance = Appearance10
        StateButtonTool4.SharedProps.Caption = "Show Directories"
        PopupMenuTool1.SharedProps.Caption = "File Menu"
        ButtonTool15.InstanceProps.IsFirstInGroup = True
        PopupMenuTool1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool14, ButtonTool15})
        Me.tbMain.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {TaskPaneTool2, LabelTool2, StateButtonTool3, ButtonTool7, ButtonTool8, ButtonTool9, ButtonTool10, ButtonTool11, ButtonTool12, ButtonTool13, StateButtonTool4, PopupMenuTool1})
        Me.tbMain.SetContextMenuUltra(Me.fileGrid, "File Menu")
        '
        'fileGrid
        '
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Me.fileGrid.DisplayLayout.Appearance = Appearance11
        Me.fileGrid.DisplayLayout.AutoFitStyle = CType(-1, Infragistics.Win.UltraWinGrid.AutoFitStyle)
        UltraGridColumn1.AutoEdit = False
        UltraGridColumn1.Header.VisiblePosition = 0
        UltraGridColumn1.Hidden = True
        UltraGridColumn1.RowLayoutColumnInfo.OriginX = 0
        UltraGridColumn1.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn1.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn1.RowLayoutColumnInfo.SpanY = 2
        Appearance12.BackColor = System.Drawing.Color.FromArgb(224, 224, 224)
        UltraGridColumn2.CellAppearance = Appearance12
        UltraGridColumn2.Header.Caption = "Name"
        UltraGridColumn2.Header.VisiblePosition = 1
        UltraGridColumn2.RowLayoutColumnInfo.OriginX = 2
        UltraGridColumn2.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn2.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(251, 0)
        UltraGridColumn2.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn2.RowLayoutColumnInfo.SpanY = 2
        UltraGridColumn3.AutoEdit = False
        UltraGridColumn3.CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
        UltraGridColumn3.Header.VisiblePosition = 2
        UltraGridColumn3.Hidden = True
        UltraGridColumn3.RowLayoutColumnInfo.OriginX = 4
        UltraGridColumn3.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn3.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn3.RowLayoutColumnInfo.SpanY = 2
        UltraGridColumn4.AutoEdit = False
        UltraGridColumn4.AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand
        UltraGridColumn4.CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
        UltraGridColumn4.Header.Caption = "Type"
        UltraGridColumn4.Header.VisiblePosition = 3
        UltraGridColumn4.RowLayoutColumnInfo.OriginX = 8
        UltraGridColumn4.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn4.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(118, 0)
        UltraGridColumn4.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn4.RowLayoutColumnInfo.SpanY = 2
        UltraGridColumn5.AutoEdit = False
        UltraGridColumn5.CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
        Appearance13.TextHAlign = Infragistics.Win.HAlign.Center
        UltraGridColumn5.CellAppearance = Appearance13
        Appearance14.TextHAlign = Infragistics.Win.HAlign.Center
        UltraGridColumn5.Header.Appearance = Appearance14
        UltraGridColumn5.Header.Caption = "Size"
        UltraGridColumn5.Header.VisiblePosition = 4
        UltraGridColumn5.RowLayoutColumnInfo.OriginX = 6
        UltraGridColumn5.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn5.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(64, 0)
        UltraGridColumn5.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn5.RowLayoutColumnInfo.SpanY = 2
        UltraGridColumn5.SupportDataErrorInfo = Infragistics.Win.DefaultableBoolean.True
        UltraGridColumn6.AutoEdit = False
        UltraGridColumn6.AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand
        UltraGridColumn6.CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
        Appearance15.TextHAlign = Infragistics.Win.HAlign.Right
        UltraGridColumn6.CellAppearance = Appearance15
        Appearance16.TextHAlign = Infragistics.Win.HAlign.Center
        UltraGridColumn6.Header.Appearance = Appearance16
        UltraGridColumn6.Header.Caption = "Last Updated"
        UltraGridColumn6.Header.VisiblePosition = 5
        UltraGridColumn6.RowLayoutColumnInfo.OriginX = 10
        UltraGridColumn6.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn6.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(111, 0)
        UltraGridColumn6.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn6.RowLayoutColumnInfo.SpanY = 2
        UltraGridColumn7.AutoEdit = False
        UltraGridColumn7.Header.VisiblePosition = 6
        UltraGridColumn7.Hidden = True
        UltraGridColumn7.RowLayoutColumnInfo.OriginX = 12
        UltraGridColumn7.RowLayoutColumnInfo.OriginY = 0
        UltraGridColumn7.RowLayoutColumnInfo.SpanX = 2
        UltraGridColumn7.RowLayoutColumnInfo.SpanY = 2
        UltraGridBand1.Columns.AddRange(New Object() {UltraGridColumn1, UltraGridColumn2, UltraGridColumn3, UltraGridColumn4, UltraGridColumn5, UltraGridColumn6, UltraGridColumn7})
        UltraGridBand1.GroupHeadersVisible = False
        Appearance17.BackColor = System.Drawing.Color.LightCyan
        UltraGridBand1.Override.ActiveRowAppearance = Appearance17
        UltraGridBand1.Override.AllowRowLayoutCellSizing = CType(2, Infragistics.Win.UltraWinGrid.RowLayoutSizing)
        UltraGridBand1.Override.AllowRowLayoutLabelSizing = CType(2, Infragistics.Win.UltraWinGrid.RowLayoutSizing)
        UltraGridBand1.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Extended
        UltraGridBand1.UseRowLayout = True
        Me.fileGrid.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.fileGrid.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Appearance18.BackColor = System.Drawing.SystemColors.Control
        Appearance18.BackColor2 = System.Drawing.SystemColors.Window
        Appearance18.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Me.fileGrid.DisplayLayout.GroupByBox.Appearance = Appearance18
        Appearance19.BackColor = System.Drawing.Color.Transparent
        Me.fileGrid.DisplayLayout.GroupByBox.PromptAppearance = Appearance19
        Appearance20.BackColor = System.Drawing.Color.Azure
        Appearance20.ForeColor = System.Drawing.SystemColors.WindowText
        Me.fileGrid.DisplayLayout.Override.ActiveRowAppearance = Appearance20
        Me.fileGrid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.fileGrid.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.WithinGroup
        Me.fileGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        Me.fileGrid.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.True
        Me.fileGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
        Me.fileGrid.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
        Me.fileGrid.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
        Me.fileGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.fileGrid.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.fileGrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Me.fileGrid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Extended
        Me.fileGrid.DisplayLayout.Override.SelectTypeGroupByRow = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.fileGrid.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Extended
        Me.fileGrid.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
        Me.fileGrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.fileGrid.DisplayLayout.TabNavigation = Infragistics.Win.UltraWinGrid.TabNavigation.NextControlOnLastCell
        Me.fileGrid.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.fileGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fileGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fileGrid.ImageList = Me.imlList
        Me.fileGrid.Location = New System.Drawing.Point(0, 0)
        Me.fileGrid.Name = "fileGrid"
        Me.fileGrid.Size = New System.Drawing.Size(398, 443)
        Me.fileGrid.TabIndex = 3
        Me.fileGrid.Text = "File Listing"
        '
        'imlList
        '
        Me.imlList.ImageSize = New System.Drawing.Size(16, 16)
        Me.imlList.ImageStream = CType(resources.GetObject("imlList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlList.TransparentColor = System.Drawing.Color.Transparent
        '
        '_DirectoryManager_Toolbars_Dock_Area_Top
        '
        Me._DirectoryManager_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DirectoryManager_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._DirectoryManager_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._DirectoryManager_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._DirectoryManager_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._DirectoryManager_Toolbars_Dock_Area_Top.Name = "_DirectoryManager_Toolbars_Dock_Area_Top"
        Me._DirectoryManager_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(616, 26)
        Me._DirectoryManager_Toolbars_Dock_Area_Top.ToolbarsManager = Me.tbMain
        '
        '_DirectoryManager_Toolbars_Dock_Area_Bottom
        '
        Me._DirectoryManager_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DirectoryManager_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._DirectoryManager_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._DirectoryManager_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._DirectoryManager_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 469)
        Me._DirectoryManager_Toolbars_Dock_Area_Bottom.Name = "_DirectoryManager_Toolbars_Dock_Area_Bottom"
        Me._DirectoryManager_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(616, 0)
        Me._DirectoryManager_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.tbMain
        '
        '_DirectoryManager_Toolbars_Dock_Area_Left
        '
        Me._DirectoryManager_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DirectoryManager_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
        Me._DirectoryManager_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._DirectoryManager_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._DirectoryManager_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 26)
        Me._DirectoryManager_Toolbars_Dock_Area_Left.Name = "_DirectoryManager_Toolbars_Dock_Area_Left"
        Me._DirectoryManager_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(218, 443)
        Me._DirectoryManager_Toolbars_Dock_Area_Left.ToolbarsManager = Me.tbMain
        '
        '_DirectoryManager_Toolbars_Dock_Area_Right
        '
        Me._DirectoryManager_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._DirectoryManager_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._DirectoryManager_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._DirectoryManager_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._DirectoryManager_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(616, 26)
        Me._DirectoryManager_Toolbars_Dock_Area_Right.Name = "_DirectoryManager_Toolbars_Dock_Area_Right"
        Me._DirectoryManager_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 443)
        Me._DirectoryManager_Toolbars_Dock_Area_Right.ToolbarsManager = Me.tbMain
        '
        'DirectoryManager_Fill_Panel
        '
        Me.DirectoryManager_Fill_Panel.Controls.Add(Me.fileGrid)
        Me.DirectoryManager_Fill_Panel.Controls.Add(Me.DirectoryTree1)
        Me.DirectoryManager_Fill_Panel.Controls.Add(Me.LoadingControl1)
        Me.DirectoryManager_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.DirectoryManager_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DirectoryManager_Fill_Panel.Location = New System.Drawing.Point(218, 26)
        Me.DirectoryManager_Fill_Panel.Name = "DirectoryManager_Fill_Panel"
        Me.DirectoryManager_Fill_Panel.Size = New System.Drawing.Size(398, 443)
        Me.DirectoryManager_Fill_Panel.TabIndex = 29
        '
        'LoadingControl1
        '
        Me.LoadingControl1.Location = New System.Drawing.Point(40, 80)
        Me.LoadingControl1.Name = "LoadingControl1"
        Me.LoadingControl1.Size = New System.Drawing.Size(336, 208)
        Me.LoadingControl1.TabIndex = 2
        '
        'DirectoryManager
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(616, 469)
        Me.Controls.Add(Me._DirectoryManagerAutoHideControl)
        Me.Controls.Add(Me.DirectoryManager_Fill_Panel)
        Me.Controls.Add(Me._DirectoryManagerUnpinnedTabAreaTop)
        Me.Controls.Add(Me._DirectoryManagerUnpinnedTabAreaBottom)
        Me.Controls.Add(Me._DirectoryManagerUnpinnedTabAreaLeft)
        Me.Controls.Add(Me._DirectoryManagerUnpinnedTabAreaRight)
        Me.Controls.Add(Me._DirectoryManager_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._DirectoryManager_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._DirectoryManager_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._DirectoryManager_Toolbars_Dock_Area_Bottom)
        Me.Name = "DirectoryManager"
        Me.Text = "DirectoryManager"
        CType(Me.UltraDockManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fileGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DirectoryManager_Fill_Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
