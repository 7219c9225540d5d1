Namespace Support.Forms
Partial Class TypeManager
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


    Friend WithEvents tbMain As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _ProductManager_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _ProductManager_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _ProductManager_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _ProductManager_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents ProductManager_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents typeGrid As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents SingleType1 As beldaVan.Support.Controls.PropertyEditor
    Friend WithEvents LoadingControl1 As beldaVan.Support.Controls.LoadingControl
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("OrderMain")
        Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("All Portals", "")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim LabelTool1 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("Filler")
        Dim StateButtonTool2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Editors", "")
        Dim UltraTaskPaneToolbar1 As Infragistics.Win.UltraWinToolbars.UltraTaskPaneToolbar = New Infragistics.Win.UltraWinToolbars.UltraTaskPaneToolbar("Tasks")
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim TaskPaneTool1 As Infragistics.Win.UltraWinToolbars.TaskPaneTool = New Infragistics.Win.UltraWinToolbars.TaskPaneTool("TypeEditor")
        Dim TaskPaneTool2 As Infragistics.Win.UltraWinToolbars.TaskPaneTool = New Infragistics.Win.UltraWinToolbars.TaskPaneTool("TypeEditor")
        Dim LabelTool2 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("Filler")
        Dim StateButtonTool3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Editors", "")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TypeManager))
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Add")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool4 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("All Portals", "")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("GlobalTypes", -1)
        Dim UltraGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDGlobalTypes", -1, Nothing, 431142081, 0, 0)
        Dim UltraGridColumn9 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Title", -1, Nothing, 431142080, 1, 0)
        Dim UltraGridColumn15 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("AuthorizedRoles", -1, Nothing, 431142081, 1, 0)
        Dim UltraGridColumn23 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Sort", -1, Nothing, 431142079, 2, 0)
        Dim UltraGridColumn24 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Release", -1, Nothing, 431142080, 0, 0)
        Dim UltraGridColumn25 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("aValue", -1, Nothing, 431142079, 0, 0)
        Dim UltraGridColumn26 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("aNumber", -1, Nothing, 431142079, 1, 0)
        Dim UltraGridColumn28 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("LastUpdated", -1, Nothing, 431142081, 6, 0)
        Dim UltraGridColumn29 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("PortalID", -1, Nothing, 431142081, 5, 0)
        Dim UltraGridColumn2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Description", -1, Nothing, 431142082, 0, 0)
        Dim UltraGridColumn3 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DisplayStats", -1, Nothing, 431142082, 1, 0)
        Dim UltraGridColumn4 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("GroupType", -1, Nothing, 431142081, 2, 0)
        Dim UltraGridColumn5 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("imgIcon", -1, Nothing, 431142082, 2, 0)
        Dim UltraGridColumn6 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Extended", -1, Nothing, 431142082, 4, 0)
        Dim UltraGridColumn7 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("MasterTypeID", -1, Nothing, 431142081, 3, 0)
        Dim UltraGridColumn8 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("imgMedIcon", -1, Nothing, 431142082, 3, 0)
        Dim UltraGridColumn10 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("RatingType", -1, Nothing, 431142082, 5, 0)
        Dim UltraGridColumn11 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("SubGlobalType", -1, Nothing, 431142081, 4, 0)
        Dim UltraGridColumn12 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("baseValue", -1, Nothing, 431142082, 6, 0)
        Dim UltraGridColumn16 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ChildTypes")
        Dim UltraGridGroup1 As Infragistics.Win.UltraWinGrid.UltraGridGroup = New Infragistics.Win.UltraWinGrid.UltraGridGroup("General", 431142079)
        Dim UltraGridGroup2 As Infragistics.Win.UltraWinGrid.UltraGridGroup = New Infragistics.Win.UltraWinGrid.UltraGridGroup(431142080)
        Dim UltraGridGroup3 As Infragistics.Win.UltraWinGrid.UltraGridGroup = New Infragistics.Win.UltraWinGrid.UltraGridGroup("Management", 431142081)
        Dim UltraGridGroup4 As Infragistics.Win.UltraWinGrid.UltraGridGroup = New Infragistics.Win.UltraWinGrid.UltraGridGroup("Details", 431142082)
        Dim UltraGridBand2 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("ChildTypes", 0)
        Dim UltraGridColumn17 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDGlobalTypes", -1, Nothing, 431273438, 0, 0)
        Dim UltraGridColumn18 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Title", -1, Nothing, 431262516, 1, 0)
        Dim UltraGridColumn19 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("AuthorizedRoles", -1, Nothing, 431273438, 1, 0)
        Dim UltraGridColumn20 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Sort", -1, Nothing, 431267251, 2, 0)
        Dim UltraGridColumn21 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Release", -1, Nothing, 431262516, 0, 0)
        Dim UltraGridColumn22 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("aValue", -1, Nothing, 431267251, 0, 0)
        Dim UltraGridColumn27 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("aNumber", -1, Nothing, 431267251, 1, 0)
        Dim UltraGridColumn30 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("LastUpdated", -1, Nothing, 431273438, 6, 0)
        Dim UltraGridColumn31 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("PortalID", -1, Nothing, 431273438, 5, 0)
        Dim UltraGridColumn32 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Description", -1, Nothing, 431277391, 0, 0)
        Dim UltraGridColumn33 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DisplayStats", -1, Nothing, 431277391, 4, 0)
        Dim UltraGridColumn34 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("GroupType", -1, Nothing, 431273438, 2, 0)
        Dim UltraGridColumn35 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("imgIcon", -1, Nothing, 431277391, 1, 0)
        Dim UltraGridColumn36 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Extended", -1, Nothing, 431277391, 3, 0)
        Dim UltraGridColumn37 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("MasterTypeID", -1, Nothing, 431273438, 3, 0)
        Dim UltraGridColumn38 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("imgMedIcon", -1, Nothing, 431277391, 2, 0)
        Dim UltraGridColumn39 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("RatingType", -1, Nothing, 431277391, 5, 0)
        Dim UltraGridColumn40 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("SubGlobalType", -1, Nothing, 431273438, 4, 0)
        Dim UltraGridColumn41 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("baseValue", -1, Nothing, 431277391, 6, 0)
        Dim UltraGridGroup5 As Infragistics.Win.UltraWinGrid.UltraGridGroup = New Infragistics.Win.UltraWinGrid.UltraGridGroup(431262516)
        Dim UltraGridGroup6 As Infragistics.Win.UltraWinGrid.UltraGridGroup = New Infragistics.Win.UltraWinGrid.UltraGridGroup("General", 431267251)
        Dim UltraGridGroup7 As Infragistics.Win.UltraWinGrid.UltraGridGroup = New Infragistics.Win.UltraWinGrid.UltraGridGroup("Management", 431273438)
        Dim UltraGridGroup8 As Infragistics.Win.UltraWinGrid.UltraGridGroup = New Infragistics.Win.UltraWinGrid.UltraGridGroup("Details", 431277391)
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.SingleType1 = New beldaVan.Support.Controls.PropertyEditor
        Me.tbMain = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._ProductManager_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._ProductManager_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._ProductManager_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._ProductManager_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.ProductManager_Fill_Panel = New System.Windows.Forms.Panel
        Me.typeGrid = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.LoadingControl1 = New beldaVan.Support.Controls.LoadingControl
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ProductManager_Fill_Panel.SuspendLayout()
        CType(Me.typeGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SingleType1
        '
        Me.SingleType1.DS = Nothing
        Me.SingleType1.EnableExport = True
        Me.SingleType1.ID = 0
        Me.SingleType1.Location = New System.Drawing.Point(216, 72)
        Me.SingleType1.Name = "SingleType1"
        Me.SingleType1.Size = New System.Drawing.Size(200, 336)
        Me.SingleType1.TabIndex = 1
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
        StateButtonTool2.Checked = True
        UltraToolbar1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool1, ButtonTool3, ButtonTool4, LabelTool1, StateButtonTool2})
        Appearance1.BackColor = System.Drawing.Color.White
        UltraTaskPaneToolbar1.Appearance = Appearance1
        UltraTaskPaneToolbar1.DockedColumn = 0
        UltraTaskPaneToolbar1.DockedContentExtent = 215
        UltraTaskPaneToolbar1.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        UltraTaskPaneToolbar1.DockedRow = 0
        UltraTaskPaneToolbar1.FloatingContentSize = New System.Drawing.Size(196, 376)
        UltraTaskPaneToolbar1.FloatingLocation = New System.Drawing.Point(2334, 238)
        UltraTaskPaneToolbar1.FloatingSize = New System.Drawing.Size(196, 400)
        UltraTaskPaneToolbar1.HomeTaskPaneToolKey = "TypeEditor"
        UltraTaskPaneToolbar1.SelectedTaskPaneToolKey = "TypeEditor"
        UltraTaskPaneToolbar1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {TaskPaneTool1})
        Me.tbMain.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1, UltraTaskPaneToolbar1})
        TaskPaneTool2.Control = Me.SingleType1
        TaskPaneTool2.SharedProps.Caption = "Type Editor"
        TaskPaneTool2.SharedProps.ShowInCustomizer = False
        LabelTool2.SharedProps.Spring = True
        StateButtonTool3.Checked = True
        Appearance2.Image = CType(resources.GetObject("Appearance2.Image"), Object)
        StateButtonTool3.SharedProps.AppearancesSmall.Appearance = Appearance2
        StateButtonTool3.SharedProps.Caption = "Editors"
        Appearance3.Image = CType(resources.GetObject("Appearance3.Image"), Object)
        ButtonTool1.SharedProps.AppearancesSmall.Appearance = Appearance3
        ButtonTool1.SharedProps.Caption = "Add"
        ButtonTool1.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        Appearance4.Image = CType(resources.GetObject("Appearance4.Image"), Object)
        ButtonTool2.SharedProps.AppearancesSmall.Appearance = Appearance4
        ButtonTool2.SharedProps.Caption = "Delete"
        ButtonTool2.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        Appearance5.Image = CType(resources.GetObject("Appearance5.Image"), Object)
        StateButtonTool4.SharedProps.AppearancesSmall.Appearance = Appearance5
        StateButtonTool4.SharedProps.Caption = "All Portals"
        StateButtonTool4.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        Me.tbMain.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {TaskPaneTool2, LabelTool2, StateButtonTool3, ButtonTool1, ButtonTool2, StateButtonTool4})
        '
        '_ProductManager_Toolbars_Dock_Area_Top
        '
        Me._ProductManager_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ProductManager_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._ProductManager_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._ProductManager_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ProductManager_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._ProductManager_Toolbars_Dock_Area_Top.Name = "_ProductManager_Toolbars_Dock_Area_Top"
        Me._ProductManager_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(664, 26)
        Me._ProductManager_Toolbars_Dock_Area_Top.ToolbarsManager = Me.tbMain
        '
        '_ProductManager_Toolbars_Dock_Area_Bottom
        '
        Me._ProductManager_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ProductManager_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._ProductManager_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._ProductManager_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ProductManager_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 493)
        Me._ProductManager_Toolbars_Dock_Area_Bottom.Name = "_ProductManager_Toolbars_Dock_Area_Bottom"
        Me._ProductManager_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(664, 0)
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
        Me._ProductManager_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 467)
        Me._ProductManager_Toolbars_Dock_Area_Left.ToolbarsManager = Me.tbMain
        '
        '_ProductManager_Toolbars_Dock_Area_Right
        '
        Me._ProductManager_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ProductManager_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._ProductManager_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._ProductManager_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ProductManager_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(446, 26)
        Me._ProductManager_Toolbars_Dock_Area_Right.Name = "_ProductManager_Toolbars_Dock_Area_Right"
        Me._ProductManager_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(218, 467)
        Me._ProductManager_Toolbars_Dock_Area_Right.ToolbarsManager = Me.tbMain
        '
        'ProductManager_Fill_Panel
        '
        Me.ProductManager_Fill_Panel.Controls.Add(Me.SingleType1)
        Me.ProductManager_Fill_Panel.Controls.Add(Me.typeGrid)
        Me.ProductManager_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.ProductManager_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProductManager_Fill_Panel.Location = New System.Drawing.Point(0, 26)
        Me.ProductManager_Fill_Panel.Name = "ProductManager_Fill_Panel"
        Me.ProductManager_Fill_Panel.Size = New System.Drawing.Size(446, 467)
        Me.ProductManager_Fill_Panel.TabIndex = 19
        '
        'typeGrid
        '
        UltraGridColumn16.Header.VisiblePosition = 19
        UltraGridBand1.Columns.AddRange(New Object() {UltraGridColumn1, UltraGridColumn9, UltraGridColumn15, UltraGridColumn23, UltraGridColumn24, UltraGridColumn25, UltraGridColumn26, UltraGridColumn28, UltraGridColumn29, UltraGridColumn2, UltraGridColumn3, UltraGridColumn4, UltraGridColumn5, UltraGridColumn6, UltraGridColumn7, UltraGridColumn8, UltraGridColumn10, UltraGridColumn11, UltraGridColumn12, UltraGridColumn16})
        UltraGridBand1.GroupHeadersVisible = False
        UltraGridGroup1.Header.VisiblePosition = 1
        UltraGridGroup1.Key = "General"
        UltraGridGroup2.Header.VisiblePosition = 0
        UltraGridGroup3.Header.VisiblePosition = 3
        UltraGridGroup3.Hidden = True
        UltraGridGroup3.Key = "Management"
        UltraGridGroup4.Header.VisiblePosition = 2
        UltraGridGroup4.Hidden = True
        UltraGridGroup4.Key = "Details"
        UltraGridBand1.Groups.AddRange(New Infragistics.Win.UltraWinGrid.UltraGridGroup() {UltraGridGroup1, UltraGridGroup2, UltraGridGroup3, UltraGridGroup4})
        UltraGridBand2.Columns.AddRange(New Object() {UltraGridColumn17, UltraGridColumn18, UltraGridColumn19, UltraGridColumn20, UltraGridColumn21, UltraGridColumn22, UltraGridColumn27, UltraGridColumn30, UltraGridColumn31, UltraGridColumn32, UltraGridColumn33, UltraGridColumn34, UltraGridColumn35, UltraGridColumn36, UltraGridColumn37, UltraGridColumn38, UltraGridColumn39, UltraGridColumn40, UltraGridColumn41})
        UltraGridGroup6.Key = "General"
        UltraGridGroup7.Header.VisiblePosition = 3
        UltraGridGroup7.Hidden = True
        UltraGridGroup7.Key = "Management"
        UltraGridGroup8.Header.VisiblePosition = 2
        UltraGridGroup8.Hidden = True
        UltraGridGroup8.Key = "Details"
        UltraGridBand2.Groups.AddRange(New Infragistics.Win.UltraWinGrid.UltraGridGroup() {UltraGridGroup5, UltraGridGroup6, UltraGridGroup7, UltraGridGroup8})
        Me.typeGrid.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.typeGrid.DisplayLayout.BandsSerializer.Add(UltraGridBand2)
        Me.typeGrid.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Appearance6.BackColor = System.Drawing.SystemColors.Control
        Appearance6.BackColor2 = System.Drawing.SystemColors.Window
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Me.typeGrid.DisplayLayout.GroupByBox.Appearance = Appearance6
        Appearance7.BackColor = System.Drawing.Color.Transparent
        Me.typeGrid.DisplayLayout.GroupByBox.PromptAppearance = Appearance7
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
        Me.typeGrid.DisplayLayout.TabNavigation = Infragistics.Win.UltraWinGrid.TabNavigation.NextControl
        Me.typeGrid.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.typeGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.typeGrid.Location = New System.Drawing.Point(0, 0)
        Me.typeGrid.Name = "typeGrid"
        Me.typeGrid.Size = New System.Drawing.Size(446, 467)
        Me.typeGrid.TabIndex = 0
        Me.typeGrid.Text = "Type Listing"
        '
        'LoadingControl1
        '
        Me.LoadingControl1.BackColor = System.Drawing.SystemColors.Control
        Me.LoadingControl1.Location = New System.Drawing.Point(236, 186)
        Me.LoadingControl1.Name = "LoadingControl1"
        Me.LoadingControl1.Size = New System.Drawing.Size(192, 120)
        Me.LoadingControl1.TabIndex = 24
        '
        'TypeManager
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(664, 493)
        Me.Controls.Add(Me.LoadingControl1)
        Me.Controls.Add(Me.ProductManager_Fill_Panel)
        Me.Controls.Add(Me._ProductManager_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._ProductManager_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._ProductManager_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._ProductManager_Toolbars_Dock_Area_Bottom)
        Me.Name = "TypeManager"
        Me.Text = "TypeManager"
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ProductManager_Fill_Panel.ResumeLayout(False)
        CType(Me.typeGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
