Imports System.ComponentModel
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinDock

Namespace Support.Forms
Partial Class UserManager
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
    Friend WithEvents _UserManagerUnpinnedTabAreaLeft As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _UserManagerUnpinnedTabAreaRight As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _UserManagerUnpinnedTabAreaTop As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _UserManagerUnpinnedTabAreaBottom As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _UserManagerAutoHideControl As Infragistics.Win.UltraWinDock.AutoHideControl
    Friend WithEvents tbMain As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _ProductManager_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _ProductManager_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _ProductManager_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _ProductManager_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents UltraDockManager1 As Infragistics.Win.UltraWinDock.UltraDockManager
    Friend WithEvents ProductManager_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents typeGrid As Infragistics.Win.UltraWinGrid.UltraGrid

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim OrderMain As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("OrderMain")
        Dim Filler As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("Filler")
        Dim Editors As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Editors", "")
        Dim Tasks As Infragistics.Win.UltraWinToolbars.UltraTaskPaneToolbar = New Infragistics.Win.UltraWinToolbars.UltraTaskPaneToolbar("Tasks")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PreviewTool As Infragistics.Win.UltraWinToolbars.TaskPaneTool = New Infragistics.Win.UltraWinToolbars.TaskPaneTool("UserEditor")
        Dim TaskPaneTool2 As Infragistics.Win.UltraWinToolbars.TaskPaneTool = New Infragistics.Win.UltraWinToolbars.TaskPaneTool("UserEditor")
        Dim LabelTool1 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("Filler")
        Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Editors", "")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(UserManager))
        Dim GlobalTypes As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("GlobalTypes", -1)
        Dim IDGlobalTypes As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDGlobalTypes", -1, Nothing, 431142081, 0, 0)
        Dim Title As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Title", -1, Nothing, 431142080, 0, 0)
        Dim AuthorizedRoles As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("AuthorizedRoles", -1, Nothing, 431142081, 1, 0)
        Dim Sort As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Sort", -1, Nothing, 431142079, 2, 0)
        Dim Release As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Release", -1, Nothing, 431142080, 1, 0)
        Dim aValue As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("aValue", -1, Nothing, 431142079, 0, 0)
        Dim aNumber As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("aNumber", -1, Nothing, 431142079, 1, 0)
        Dim LastUpdated As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("LastUpdated", -1, Nothing, 431142081, 6, 0)
        Dim PortalID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("PortalID", -1, Nothing, 431142081, 5, 0)
        Dim Description As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Description", -1, Nothing, 431142082, 0, 0)
        Dim DisplayStats As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DisplayStats", -1, Nothing, 431142082, 1, 0)
        Dim GroupType As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("GroupType", -1, Nothing, 431142081, 2, 0)
        Dim imgIcon As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("imgIcon", -1, Nothing, 431142082, 2, 0)
        Dim Extended As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Extended", -1, Nothing, 431142082, 4, 0)
        Dim MasterTypeID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("MasterTypeID", -1, Nothing, 431142081, 3, 0)
        Dim imgMedIcon As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("imgMedIcon", -1, Nothing, 431142082, 3, 0)
        Dim RatingType As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("RatingType", -1, Nothing, 431142082, 5, 0)
        Dim SubGlobalType As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("SubGlobalType", -1, Nothing, 431142081, 4, 0)
        Dim baseValue As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("baseValue", -1, Nothing, 431142082, 6, 0)
        Dim ChildTypes As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ChildTypes")
        Dim UltraGridBand1_General As Infragistics.Win.UltraWinGrid.UltraGridGroup = New Infragistics.Win.UltraWinGrid.UltraGridGroup("General", 431142079)
        Dim UltraGridBand1_Fields As Infragistics.Win.UltraWinGrid.UltraGridGroup = New Infragistics.Win.UltraWinGrid.UltraGridGroup(431142080)
        Dim UltraGridBand1_Management As Infragistics.Win.UltraWinGrid.UltraGridGroup = New Infragistics.Win.UltraWinGrid.UltraGridGroup("Management", 431142081)
        Dim UltraGridBand1_Details As Infragistics.Win.UltraWinGrid.UltraGridGroup = New Infragistics.Win.UltraWinGrid.UltraGridGroup("Details", 431142082)
        Dim UltraGridBand2_1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("ChildTypes", 0)
        Dim IDGlobalTypes2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDGlobalTypes", -1, Nothing, 431273438, 0, 0)
        Dim Title2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Title", -1, Nothing, 431262516, 0, 0)
        Dim AuthorizedRoles2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("AuthorizedRoles", -1, Nothing, 431273438, 1, 0)
        Dim Sort2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Sort", -1, Nothing, 431267251, 2, 0)
        Dim Release2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Release", -1, Nothing, 431262516, 1, 0)
        Dim aValue2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("aValue", -1, Nothing, 431267251, 0, 0)
        Dim aNumber2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("aNumber", -1, Nothing, 431267251, 1, 0)
        Dim LastUpdated2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("LastUpdated", -1, Nothing, 431273438, 6, 0)
        Dim PortalID2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("PortalID", -1, Nothing, 431273438, 5, 0)
        Dim Description2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Description", -1, Nothing, 431277391, 0, 0)
        Dim DisplayStats2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DisplayStats", -1, Nothing, 431277391, 4, 0)
        Dim GroupType2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("GroupType", -1, Nothing, 431273438, 2, 0)
        Dim imgIcon2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("imgIcon", -1, Nothing, 431277391, 1, 0)
        Dim Extended2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Extended", -1, Nothing, 431277391, 3, 0)
        Dim MasterTypeID2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("MasterTypeID", -1, Nothing, 431273438, 3, 0)
        Dim imgMedIcon2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("imgMedIcon", -1, Nothing, 431277391, 2, 0)
        Dim RatingType2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("RatingType", -1, Nothing, 431277391, 5, 0)
        Dim SubGlobalType2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("SubGlobalType", -1, Nothing, 431273438, 4, 0)
        Dim baseValue2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("baseValue", -1, Nothing, 431277391, 6, 0)
        Dim UltraGridBand2_1_Fields As Infragistics.Win.UltraWinGrid.UltraGridGroup = New Infragistics.Win.UltraWinGrid.UltraGridGroup(431262516)
        Dim UltraGridBand2_1_General As Infragistics.Win.UltraWinGrid.UltraGridGroup = New Infragistics.Win.UltraWinGrid.UltraGridGroup("General", 431267251)
        Dim UltraGridBand2_1_Management As Infragistics.Win.UltraWinGrid.UltraGridGroup = New Infragistics.Win.UltraWinGrid.UltraGridGroup("Management", 431273438)
        Dim UltraGridBand2_1_Details As Infragistics.Win.UltraWinGrid.UltraGridGroup = New Infragistics.Win.UltraWinGrid.UltraGridGroup("Details", 431277391)
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me._UserManagerUnpinnedTabAreaLeft = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me.UltraDockManager1 = New Infragistics.Win.UltraWinDock.UltraDockManager(Me.components)
        Me._UserManagerUnpinnedTabAreaRight = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._UserManagerUnpinnedTabAreaTop = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._UserManagerUnpinnedTabAreaBottom = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._UserManagerAutoHideControl = New Infragistics.Win.UltraWinDock.AutoHideControl
        Me.tbMain = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._ProductManager_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._ProductManager_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._ProductManager_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._ProductManager_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.ProductManager_Fill_Panel = New System.Windows.Forms.Panel
        Me.typeGrid = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.UltraDockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ProductManager_Fill_Panel.SuspendLayout()
        CType(Me.typeGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_UserManagerUnpinnedTabAreaLeft
        '
        Me._UserManagerUnpinnedTabAreaLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me._UserManagerUnpinnedTabAreaLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._UserManagerUnpinnedTabAreaLeft.Location = New System.Drawing.Point(0, 26)
        Me._UserManagerUnpinnedTabAreaLeft.Name = "_UserManagerUnpinnedTabAreaLeft"
        Me._UserManagerUnpinnedTabAreaLeft.Owner = Me.UltraDockManager1
        Me._UserManagerUnpinnedTabAreaLeft.Size = New System.Drawing.Size(0, 459)
        Me._UserManagerUnpinnedTabAreaLeft.TabIndex = 0
        '
        'UltraDockManager1
        '
        Me.UltraDockManager1.HostControl = Me
        '
        '_UserManagerUnpinnedTabAreaRight
        '
        Me._UserManagerUnpinnedTabAreaRight.Dock = System.Windows.Forms.DockStyle.Right
        Me._UserManagerUnpinnedTabAreaRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._UserManagerUnpinnedTabAreaRight.Location = New System.Drawing.Point(406, 26)
        Me._UserManagerUnpinnedTabAreaRight.Name = "_UserManagerUnpinnedTabAreaRight"
        Me._UserManagerUnpinnedTabAreaRight.Owner = Me.UltraDockManager1
        Me._UserManagerUnpinnedTabAreaRight.Size = New System.Drawing.Size(0, 459)
        Me._UserManagerUnpinnedTabAreaRight.TabIndex = 1
        '
        '_UserManagerUnpinnedTabAreaTop
        '
        Me._UserManagerUnpinnedTabAreaTop.Dock = System.Windows.Forms.DockStyle.Top
        Me._UserManagerUnpinnedTabAreaTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._UserManagerUnpinnedTabAreaTop.Location = New System.Drawing.Point(0, 26)
        Me._UserManagerUnpinnedTabAreaTop.Name = "_UserManagerUnpinnedTabAreaTop"
        Me._UserManagerUnpinnedTabAreaTop.Owner = Me.UltraDockManager1
        Me._UserManagerUnpinnedTabAreaTop.Size = New System.Drawing.Size(406, 0)
        Me._UserManagerUnpinnedTabAreaTop.TabIndex = 2
        '
        '_UserManagerUnpinnedTabAreaBottom
        '
        Me._UserManagerUnpinnedTabAreaBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._UserManagerUnpinnedTabAreaBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._UserManagerUnpinnedTabAreaBottom.Location = New System.Drawing.Point(0, 485)
        Me._UserManagerUnpinnedTabAreaBottom.Name = "_UserManagerUnpinnedTabAreaBottom"
        Me._UserManagerUnpinnedTabAreaBottom.Owner = Me.UltraDockManager1
        Me._UserManagerUnpinnedTabAreaBottom.Size = New System.Drawing.Size(406, 0)
        Me._UserManagerUnpinnedTabAreaBottom.TabIndex = 3
        '
        '_UserManagerAutoHideControl
        '
        Me._UserManagerAutoHideControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._UserManagerAutoHideControl.Location = New System.Drawing.Point(0, 0)
        Me._UserManagerAutoHideControl.Name = "_UserManagerAutoHideControl"
        Me._UserManagerAutoHideControl.Owner = Me.UltraDockManager1
        Me._UserManagerAutoHideControl.TabIndex = 4
        '
        'tbMain
        '
        Me.tbMain.DesignerFlags = 1
        Me.tbMain.DockWithinContainer = Me
        Me.tbMain.MdiMergeable = False
        Me.tbMain.ShowFullMenusDelay = 500
        Me.tbMain.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2000
        OrderMain.DockedColumn = 0
        OrderMain.DockedRow = 0
        OrderMain.IsMainMenuBar = True
        Editors.Checked = True
        OrderMain.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Filler, Editors})
        Appearance3.BackColor = System.Drawing.Color.White
        Tasks.Appearance = Appearance3
        Tasks.DockedColumn = 0
        Tasks.DockedContentExtent = 215
        Tasks.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Tasks.DockedRow = 0
        Tasks.FloatingContentSize = New System.Drawing.Size(196, 376)
        Tasks.FloatingLocation = New System.Drawing.Point(2334, 238)
        Tasks.FloatingSize = New System.Drawing.Size(196, 400)
        Tasks.HomeTaskPaneToolKey = "UserEditor"
        Tasks.SelectedTaskPaneToolKey = "UserEditor"
        Tasks.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PreviewTool})
        Me.tbMain.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {OrderMain, Tasks})
        TaskPaneTool2.SharedProps.Caption = "User Editor"
        TaskPaneTool2.SharedProps.ShowInCustomizer = False
        LabelTool1.SharedProps.Spring = True
        StateButtonTool1.Checked = True
        Appearance2.Image = CType(resources.GetObject("Appearance2.Image"), Object)
        StateButtonTool1.SharedProps.AppearancesSmall.Appearance = Appearance2
        StateButtonTool1.SharedProps.Caption = "Editors"
        Me.tbMain.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {TaskPaneTool2, LabelTool1, StateButtonTool1})
        '
        '_ProductManager_Toolbars_Dock_Area_Top
        '
        Me._ProductManager_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ProductManager_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._ProductManager_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._ProductManager_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ProductManager_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._ProductManager_Toolbars_Dock_Area_Top.Name = "_ProductManager_Toolbars_Dock_Area_Top"
        Me._ProductManager_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(624, 26)
        Me._ProductManager_Toolbars_Dock_Area_Top.ToolbarsManager = Me.tbMain
        '
        '_ProductManager_Toolbars_Dock_Area_Bottom
        '
        Me._ProductManager_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ProductManager_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._ProductManager_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._ProductManager_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ProductManager_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 485)
        Me._ProductManager_Toolbars_Dock_Area_Bottom.Name = "_ProductManager_Toolbars_Dock_Area_Bottom"
        Me._ProductManager_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(624, 0)
        Me._ProductManager_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.tbMain
        '
        '_ProductManager_Toolbars_Dock_Area_Left
        '
        Me._ProductManager_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ProductManager_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
        Me._ProductManager_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._ProductManager_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ProductManager_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 26)
        Me._ProductManager_Toolbars_Dock_Area_Left.Name = "_ProductManager_Toolbars_Dock_Area_Left"
        Me._ProductManager_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 459)
        Me._ProductManager_Toolbars_Dock_Area_Left.ToolbarsManager = Me.tbMain
        '
        '_ProductManager_Toolbars_Dock_Area_Right
        '
        Me._ProductManager_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ProductManager_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._ProductManager_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._ProductManager_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ProductManager_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(406, 26)
        Me._ProductManager_Toolbars_Dock_Area_Right.Name = "_ProductManager_Toolbars_Dock_Area_Right"
        Me._ProductManager_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(218, 459)
        Me._ProductManager_Toolbars_Dock_Area_Right.ToolbarsManager = Me.tbMain
        '
        'ProductManager_Fill_Panel
        '
        Me.ProductManager_Fill_Panel.Controls.Add(Me.typeGrid)
        Me.ProductManager_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.ProductManager_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProductManager_Fill_Panel.Location = New System.Drawing.Point(0, 26)
        Me.ProductManager_Fill_Panel.Name = "ProductManager_Fill_Panel"
        Me.ProductManager_Fill_Panel.Size = New System.Drawing.Size(406, 459)
        Me.ProductManager_Fill_Panel.TabIndex = 24
        '
        'typeGrid
        '
        ChildTypes.Header.VisiblePosition = 19
        GlobalTypes.Columns.AddRange(New Object() {IDGlobalTypes, Title, AuthorizedRoles, Sort, Release, aValue, aNumber, LastUpdated, PortalID, Description, DisplayStats, GroupType, imgIcon, Extended, MasterTypeID, imgMedIcon, RatingType, SubGlobalType, baseValue, ChildTypes})
        GlobalTypes.GroupHeadersVisible = False
        UltraGridBand1_General.Header.VisiblePosition = 1
        UltraGridBand1_General.Key = "General"
        UltraGridBand1_Fields.Header.VisiblePosition = 0
        UltraGridBand1_Management.Header.VisiblePosition = 3
        UltraGridBand1_Management.Key = "Management"
        UltraGridBand1_Details.Header.VisiblePosition = 2
        UltraGridBand1_Details.Key = "Details"
        GlobalTypes.Groups.AddRange(New Infragistics.Win.UltraWinGrid.UltraGridGroup() {UltraGridBand1_General, UltraGridBand1_Fields, UltraGridBand1_Management, UltraGridBand1_Details})
        UltraGridBand2_1.Columns.AddRange(New Object() {IDGlobalTypes2, Title2, AuthorizedRoles2, Sort2, Release2, aValue2, aNumber2, LastUpdated2, PortalID2, Description2, DisplayStats2, GroupType2, imgIcon2, Extended2, MasterTypeID2, imgMedIcon2, RatingType2, SubGlobalType2, baseValue2})
        UltraGridBand2_1_General.Key = "General"
        UltraGridBand2_1_Management.Header.VisiblePosition = 3
        UltraGridBand2_1_Management.Key = "Management"
        UltraGridBand2_1_Details.Header.VisiblePosition = 2
        UltraGridBand2_1_Details.Key = "Details"
        UltraGridBand2_1.Groups.AddRange(New Infragistics.Win.UltraWinGrid.UltraGridGroup() {UltraGridBand2_1_Fields, UltraGridBand2_1_General, UltraGridBand2_1_Management, UltraGridBand2_1_Details})
        Me.typeGrid.DisplayLayout.BandsSerializer.Add(GlobalTypes)
        Me.typeGrid.DisplayLayout.BandsSerializer.Add(UltraGridBand2_1)
        Me.typeGrid.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Appearance4.BackColor = System.Drawing.SystemColors.Control
        Appearance4.BackColor2 = System.Drawing.SystemColors.Window
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Me.typeGrid.DisplayLayout.GroupByBox.Appearance = Appearance4
        Appearance1.BackColor = System.Drawing.Color.Transparent
        Me.typeGrid.DisplayLayout.GroupByBox.PromptAppearance = Appearance1
        Me.typeGrid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.typeGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        Me.typeGrid.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.True
        Me.typeGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.typeGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.typeGrid.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.typeGrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Me.typeGrid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.typeGrid.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.typeGrid.DisplayLayout.Override.SelectTypeGroupByRow = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.typeGrid.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Extended
        Me.typeGrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.typeGrid.DisplayLayout.TabNavigation = Infragistics.Win.UltraWinGrid.TabNavigation.NextControlOnLastCell
        Me.typeGrid.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.typeGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.typeGrid.Location = New System.Drawing.Point(0, 0)
        Me.typeGrid.Name = "typeGrid"
        Me.typeGrid.Size = New System.Drawing.Size(406, 459)
        Me.typeGrid.TabIndex = 0
        Me.typeGrid.Text = "User Listing"
        '
        'UserManager
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(624, 485)
        Me.Controls.Add(Me._UserManagerAutoHideControl)
        Me.Controls.Add(Me.ProductManager_Fill_Panel)
        Me.Controls.Add(Me._UserManagerUnpinnedTabAreaTop)
        Me.Controls.Add(Me._UserManagerUnpinnedTabAreaBottom)
        Me.Controls.Add(Me._UserManagerUnpinnedTabAreaLeft)
        Me.Controls.Add(Me._UserManagerUnpinnedTabAreaRight)
        Me.Controls.Add(Me._ProductManager_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._ProductManager_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._ProductManager_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._ProductManager_Toolbars_Dock_Area_Bottom)
        Me.Name = "UserManager"
        Me.Text = "UserManager"
        CType(Me.UltraDockManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ProductManager_Fill_Panel.ResumeLayout(False)
        CType(Me.typeGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
