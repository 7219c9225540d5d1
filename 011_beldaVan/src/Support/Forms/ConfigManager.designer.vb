Namespace Support.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigManager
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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ConfigManager_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents sectionGrid As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents SingleConfig1 As beldaVan.Support.Controls.PropertyEditor
    Friend WithEvents settingGrid As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents pageGrid As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents _ProductManager_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents expNordeFen As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents tbMain As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _ProductManager_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents tabMain As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents _ProductManager_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _ProductManager_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents LoadingControl1 As beldaVan.Support.Controls.LoadingControl
    Friend WithEvents imlPacks As System.Windows.Forms.ImageList

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ConfigSections_DisplayLayout_Band0 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("ConfigSections", -1)
        Dim IDConfigSections As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDConfigSections", -1, Nothing, 442570047, 0, 0)
        Dim ConfigID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ConfigID", -1, Nothing, 442570047, 1, 0)
        Dim Title As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Title", -1, Nothing, 442492907, 1, 0)
        Dim Name As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Name", -1, Nothing, 442492907, 2, 0)
        Dim Code As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Code", -1, Nothing, 442492907, 3, 0)
        Dim EnumValue As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("EnumValue", -1, Nothing, 442492907, 4, 0)
        Dim ConfigLink As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ConfigLink", -1, Nothing, 442492907, 5, 0)
        Dim TitleField As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("TitleField", -1, Nothing, 442506579, 1, 0)
        Dim SearchField As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("SearchField", -1, Nothing, 442506579, 2, 0)
        Dim DescField As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DescField", -1, Nothing, 442506579, 3, 0)
        Dim FromField As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("FromField", -1, Nothing, 442506579, 4, 0)
        Dim OrderBy As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("OrderBy", -1, Nothing, 442506579, 11, 0)
        Dim PortalField As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("PortalField", -1, Nothing, 442506579, 5, 0)
        Dim IDField As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDField", -1, Nothing, 442506579, 0, 0)
        Dim Release As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Release", -1, Nothing, 442492907, 0, 0)
        Dim LastUpdated As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("LastUpdated", -1, Nothing, 442570047, 11, 0)
        Dim UseCTabIndex As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("UseCTabIndex", -1, Nothing, 442570047, 2, 0)
        Dim UseCTabID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("UseCTabID", -1, Nothing, 442570047, 3, 0)
        Dim UseStartDir As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("UseStartDir", -1, Nothing, 442570047, 4, 0)
        Dim DefaultIcon As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DefaultIcon", -1, Nothing, 442570047, 5, 0)
        Dim Description As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Description", -1, Nothing, 442492907, 6, 0)
        Dim GlobalType As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("GlobalType", -1, Nothing, 442492907, 7, 0)
        Dim RecordStats As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("RecordStats", -1, Nothing, 442570047, 6, 0)
        Dim TreeField As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("TreeField", -1, Nothing, 442506579, 6, 0)
        Dim ListField As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ListField", -1, Nothing, 442506579, 7, 0)
        Dim DateField As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DateField", -1, Nothing, 442506579, 9, 0)
        Dim ImageField As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ImageField", -1, Nothing, 442506579, 8, 0)
        Dim CacheData As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("CacheData", -1, Nothing, 442570047, 7, 0)
        Dim AuthField As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("AuthField", -1, Nothing, 442506579, 10, 0)
        Dim PrintSrc As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("PrintSrc", -1, Nothing, 442570047, 8, 0)
        Dim ConfigTablesID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ConfigTablesID", -1, Nothing, 442570047, 10, 0)
        Dim PanelSrc As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("PanelSrc", -1, Nothing, 442570047, 9, 0)
        Dim General As Infragistics.Win.UltraWinGrid.UltraGridGroup = New Infragistics.Win.UltraWinGrid.UltraGridGroup("General", 442492907)
        Dim Database As Infragistics.Win.UltraWinGrid.UltraGridGroup = New Infragistics.Win.UltraWinGrid.UltraGridGroup("Database", 442506579)
        Dim Extended As Infragistics.Win.UltraWinGrid.UltraGridGroup = New Infragistics.Win.UltraWinGrid.UltraGridGroup("Extended", 442570047)
        Dim ConfigSections_DisplayLayout_GroupByBox_Appearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ConfigSections_DisplayLayout_GroupByBox_PromptAppearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ConfigSettings_DisplayLayout_Band0 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("ConfigSettings", -1)
        Dim IDConfigSettings As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDConfigSettings")
        Dim ConfigID1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ConfigID")
        Dim Title1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Title")
        Dim Name1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Name")
        Dim Description1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Description")
        Dim [cType] As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("cType")
        Dim aValue As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("aValue")
        Dim Release1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Release")
        Dim LastUpdated1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("LastUpdated")
        Dim Required As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Required")
        Dim IsNew As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IsNew")
        Dim SectionID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("SectionID")
        Dim SectionType As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("SectionType")
        Dim SectionPortalID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("SectionPortalID")
        Dim ConfigSettings_DisplayLayout_GroupByBox_Appearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ConfigSettings_DisplayLayout_GroupByBox_PromptAppearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ConfigPages_DisplayLayout_Band0 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("ConfigPages", -1)
        Dim IDConfigPages As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IDConfigPages")
        Dim ConfigID2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ConfigID")
        Dim Title2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Title")
        Dim Name2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Name")
        Dim Description2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Description")
        Dim tabIndex As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("tabIndex")
        Dim tabid As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("tabid")
        Dim elid As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("elid")
        Dim ModuleDefID As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ModuleDefID")
        Dim Release2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Release")
        Dim LastUpdated2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("LastUpdated")
        Dim IsValid As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IsValid")
        Dim ConfigPages_DisplayLayout_GroupByBox_Appearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ConfigPages_DisplayLayout_GroupByBox_PromptAppearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarGroup1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim UltraExplorerBarItem1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ConfigManager))
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim OptionSet1 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("Flip")
        Dim UltraToolbar2 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("OrderMain")
        Dim StateButtonTool_AllPortals As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("All Portals", "")
        Dim StateButtonTool_Sections As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Section", "Flip")
        Dim StateButtonTool_Settings As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Setting", "Flip")
        Dim StateButtonTool_Pages As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Page", "Flip")
        Dim LabelTool2 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("Filler")
        Dim StateButtonTool_Editors As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Editors", "")
        Dim UltraTaskPaneToolbar_Tasks As Infragistics.Win.UltraWinToolbars.UltraTaskPaneToolbar = New Infragistics.Win.UltraWinToolbars.UltraTaskPaneToolbar("Tasks")
        Dim TaskPaneTool_ConfigEditor As Infragistics.Win.UltraWinToolbars.TaskPaneTool = New Infragistics.Win.UltraWinToolbars.TaskPaneTool("ConfigEditor")
        Dim UltraTaskPaneToolbar_NordeFen As Infragistics.Win.UltraWinToolbars.UltraTaskPaneToolbar = New Infragistics.Win.UltraWinToolbars.UltraTaskPaneToolbar("NordeFen")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim TaskPaneTool_Pack As Infragistics.Win.UltraWinToolbars.TaskPaneTool = New Infragistics.Win.UltraWinToolbars.TaskPaneTool("Pack")
        Dim TaskPaneTool_ConfigEditor1 As Infragistics.Win.UltraWinToolbars.TaskPaneTool = New Infragistics.Win.UltraWinToolbars.TaskPaneTool("ConfigEditor")
        Dim LabelTool1 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("Filler")
        Dim StateButtonTool_Editors1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Editors", "")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim TaskPaneTool1_Pack As Infragistics.Win.UltraWinToolbars.TaskPaneTool = New Infragistics.Win.UltraWinToolbars.TaskPaneTool("Pack")
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool_Sections1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Section", "Flip")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool_Settings1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Setting", "Flip")
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool_Pages2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Page", "Flip")
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool_AllPortals1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("All Portals", "")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.LoadingControl1 = New beldaVan.Support.Controls.LoadingControl
        Me.SingleConfig1 = New beldaVan.Support.Controls.PropertyEditor
        Me.sectionGrid = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.settingGrid = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.pageGrid = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.expNordeFen = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
        Me.imlPacks = New System.Windows.Forms.ImageList(Me.components)
        Me.ConfigManager_Fill_Panel = New System.Windows.Forms.Panel
        Me.tabMain = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.tbMain = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._ProductManager_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._ProductManager_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._ProductManager_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._ProductManager_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.sectionGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.settingGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl3.SuspendLayout()
        CType(Me.pageGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.expNordeFen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ConfigManager_Fill_Panel.SuspendLayout()
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMain.SuspendLayout()
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.LoadingControl1)
        Me.UltraTabPageControl1.Controls.Add(Me.SingleConfig1)
        Me.UltraTabPageControl1.Controls.Add(Me.sectionGrid)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(387, 403)
        '
        'LoadingControl1
        '
        Me.LoadingControl1.BackColor = System.Drawing.SystemColors.Control
        Me.LoadingControl1.Location = New System.Drawing.Point(176, 256)
        Me.LoadingControl1.Name = "LoadingControl1"
        Me.LoadingControl1.Size = New System.Drawing.Size(192, 120)
        Me.LoadingControl1.TabIndex = 2
        '
        'SingleConfig1
        '
        Me.SingleConfig1.DS = Nothing
        Me.SingleConfig1.EnableExport = True
        Me.SingleConfig1.ID = 0
        Me.SingleConfig1.Location = New System.Drawing.Point(216, 112)
        Me.SingleConfig1.Name = "SingleConfig1"
        Me.SingleConfig1.Size = New System.Drawing.Size(152, 312)
        Me.SingleConfig1.TabIndex = 1
        '
        'sectionGrid
        '
        IDConfigSections.Hidden = True
        ConfigID.Hidden = True
        Release.Header.Caption = "Status"
        ConfigSections_DisplayLayout_Band0.Columns.AddRange(New Object() {IDConfigSections, ConfigID, Title, Name, Code, EnumValue, ConfigLink, TitleField, SearchField, DescField, FromField, OrderBy, PortalField, IDField, Release, LastUpdated, UseCTabIndex, UseCTabID, UseStartDir, DefaultIcon, Description, GlobalType, RecordStats, TreeField, ListField, DateField, ImageField, CacheData, AuthField, PrintSrc, ConfigTablesID, PanelSrc})
        ConfigSections_DisplayLayout_Band0.GroupHeadersVisible = False
        General.Key = "General"
        Database.Hidden = True
        Database.Key = "Database"
        Extended.Hidden = True
        Extended.Key = "Extended"
        ConfigSections_DisplayLayout_Band0.Groups.AddRange(New Infragistics.Win.UltraWinGrid.UltraGridGroup() {General, Database, Extended})
        Me.sectionGrid.DisplayLayout.BandsSerializer.Add(ConfigSections_DisplayLayout_Band0)
        Me.sectionGrid.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Rounded1
        Me.sectionGrid.DisplayLayout.BorderStyleCaption = Infragistics.Win.UIElementBorderStyle.None
        ConfigSections_DisplayLayout_GroupByBox_Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.sectionGrid.DisplayLayout.GroupByBox.Appearance = ConfigSections_DisplayLayout_GroupByBox_Appearance
        ConfigSections_DisplayLayout_GroupByBox_PromptAppearance.BackColor = System.Drawing.Color.Transparent
        Me.sectionGrid.DisplayLayout.GroupByBox.PromptAppearance = ConfigSections_DisplayLayout_GroupByBox_PromptAppearance
        Me.sectionGrid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.sectionGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        Me.sectionGrid.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.True
        Me.sectionGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.sectionGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.sectionGrid.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.sectionGrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Me.sectionGrid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.sectionGrid.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.sectionGrid.DisplayLayout.Override.SelectTypeGroupByRow = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.sectionGrid.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Extended
        Me.sectionGrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.sectionGrid.DisplayLayout.TabNavigation = Infragistics.Win.UltraWinGrid.TabNavigation.NextControl
        Me.sectionGrid.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.sectionGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sectionGrid.Location = New System.Drawing.Point(0, 0)
        Me.sectionGrid.Name = "sectionGrid"
        Me.sectionGrid.Size = New System.Drawing.Size(387, 403)
        Me.sectionGrid.TabIndex = 0
        Me.sectionGrid.Text = "Configuration Sections"
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.settingGrid)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(387, 403)
        '
        'settingGrid
        '
        IDConfigSettings.Header.VisiblePosition = 0
        IDConfigSettings.Hidden = True
        ConfigID1.Header.VisiblePosition = 1
        ConfigID1.Hidden = True
        Title1.Header.VisiblePosition = 3
        Name1.Header.VisiblePosition = 4
        Description1.Header.VisiblePosition = 5
        [cType].Header.VisiblePosition = 6
        [cType].Hidden = True
        aValue.Header.VisiblePosition = 7
        aValue.Hidden = True
        Release1.Header.Caption = "Status"
        Release1.Header.VisiblePosition = 2
        LastUpdated1.Header.VisiblePosition = 8
        LastUpdated1.Hidden = True
        Required.Header.VisiblePosition = 9
        Required.Hidden = True
        IsNew.Header.VisiblePosition = 10
        IsNew.Hidden = True
        SectionID.Header.VisiblePosition = 11
        SectionID.Hidden = True
        SectionType.Header.VisiblePosition = 12
        SectionType.Hidden = True
        SectionPortalID.Header.VisiblePosition = 13
        SectionPortalID.Hidden = True
        ConfigSettings_DisplayLayout_Band0.Columns.AddRange(New Object() {IDConfigSettings, ConfigID1, Title1, Name1, Description1, [cType], aValue, Release1, LastUpdated1, Required, IsNew, SectionID, SectionType, SectionPortalID})
        Me.settingGrid.DisplayLayout.BandsSerializer.Add(ConfigSettings_DisplayLayout_Band0)
        Me.settingGrid.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Rounded1
        Me.settingGrid.DisplayLayout.BorderStyleCaption = Infragistics.Win.UIElementBorderStyle.None
        ConfigSettings_DisplayLayout_GroupByBox_Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.settingGrid.DisplayLayout.GroupByBox.Appearance = ConfigSettings_DisplayLayout_GroupByBox_Appearance
        ConfigSettings_DisplayLayout_GroupByBox_PromptAppearance.BackColor = System.Drawing.Color.Transparent
        Me.settingGrid.DisplayLayout.GroupByBox.PromptAppearance = ConfigSettings_DisplayLayout_GroupByBox_PromptAppearance
        Me.settingGrid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.settingGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        Me.settingGrid.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.True
        Me.settingGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.settingGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.settingGrid.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.settingGrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Me.settingGrid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.settingGrid.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.settingGrid.DisplayLayout.Override.SelectTypeGroupByRow = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.settingGrid.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Extended
        Me.settingGrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.settingGrid.DisplayLayout.TabNavigation = Infragistics.Win.UltraWinGrid.TabNavigation.NextControl
        Me.settingGrid.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.settingGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.settingGrid.Location = New System.Drawing.Point(0, 0)
        Me.settingGrid.Name = "settingGrid"
        Me.settingGrid.Size = New System.Drawing.Size(387, 403)
        Me.settingGrid.TabIndex = 1
        Me.settingGrid.Text = "Configuration Settings"
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.pageGrid)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(387, 403)
        '
        'pageGrid
        '
        IDConfigPages.Header.VisiblePosition = 0
        IDConfigPages.Hidden = True
        ConfigID2.Header.VisiblePosition = 1
        ConfigID2.Hidden = True
        Title2.Header.VisiblePosition = 3
        Name2.Header.VisiblePosition = 4
        Description2.Header.VisiblePosition = 5
        tabIndex.Header.VisiblePosition = 6
        tabIndex.Hidden = True
        tabid.Header.VisiblePosition = 7
        tabid.Hidden = True
        elid.Header.VisiblePosition = 8
        elid.Hidden = True
        ModuleDefID.Header.VisiblePosition = 9
        ModuleDefID.Hidden = True
        Release2.Header.Caption = "Status"
        Release2.Header.VisiblePosition = 2
        LastUpdated2.Header.VisiblePosition = 10
        LastUpdated2.Hidden = True
        IsValid.Header.VisiblePosition = 11
        IsValid.Hidden = True
        ConfigPages_DisplayLayout_Band0.Columns.AddRange(New Object() {IDConfigPages, ConfigID2, Title2, Name2, Description2, tabIndex, tabid, elid, ModuleDefID, Release2, LastUpdated2, IsValid})
        Me.pageGrid.DisplayLayout.BandsSerializer.Add(ConfigPages_DisplayLayout_Band0)
        Me.pageGrid.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Rounded1
        Me.pageGrid.DisplayLayout.BorderStyleCaption = Infragistics.Win.UIElementBorderStyle.None
        ConfigPages_DisplayLayout_GroupByBox_Appearance.BackColor = System.Drawing.SystemColors.Window
        Me.pageGrid.DisplayLayout.GroupByBox.Appearance = ConfigPages_DisplayLayout_GroupByBox_Appearance
        ConfigPages_DisplayLayout_GroupByBox_PromptAppearance.BackColor = System.Drawing.Color.Transparent
        Me.pageGrid.DisplayLayout.GroupByBox.PromptAppearance = ConfigPages_DisplayLayout_GroupByBox_PromptAppearance
        Me.pageGrid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.pageGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        Me.pageGrid.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.True
        Me.pageGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.pageGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.pageGrid.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.pageGrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Me.pageGrid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.pageGrid.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.pageGrid.DisplayLayout.Override.SelectTypeGroupByRow = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.pageGrid.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Extended
        Me.pageGrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.pageGrid.DisplayLayout.TabNavigation = Infragistics.Win.UltraWinGrid.TabNavigation.NextControl
        Me.pageGrid.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.pageGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pageGrid.Location = New System.Drawing.Point(0, 0)
        Me.pageGrid.Name = "pageGrid"
        Me.pageGrid.Size = New System.Drawing.Size(387, 403)
        Me.pageGrid.TabIndex = 1
        Me.pageGrid.Text = "Configuration Pages"
        '
        'expNordeFen
        '
        Me.expNordeFen.BorderStyle = Infragistics.Win.UIElementBorderStyle.Rounded1
        UltraExplorerBarItem1.Checked = True
        Appearance51.Image = 0
        UltraExplorerBarItem1.Settings.AppearancesLarge.Appearance = Appearance51
        UltraExplorerBarItem1.Text = "BrivaVan"
        UltraExplorerBarGroup1.Items.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem() {UltraExplorerBarItem1})
        UltraExplorerBarGroup1.Text = "NordeFen"
        Me.expNordeFen.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup1})
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Me.expNordeFen.GroupSettings.AppearancesLarge.Appearance = Appearance1
        Me.expNordeFen.GroupSettings.BorderStyleItemArea = Infragistics.Win.UIElementBorderStyle.None
        Me.expNordeFen.GroupSettings.HeaderButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3D
        Me.expNordeFen.GroupSettings.HeaderVisible = Infragistics.Win.DefaultableBoolean.False
        Me.expNordeFen.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.LargeImages
        Me.expNordeFen.ImageListLarge = Me.imlPacks
        Me.expNordeFen.ItemSettings.HotTrackBorderStyle = Infragistics.Win.UIElementBorderStyle.Rounded1
        Me.expNordeFen.ItemSettings.HotTrackStyle = Infragistics.Win.UltraWinExplorerBar.ItemHotTrackStyle.HotTrack
        Me.expNordeFen.ItemSettings.Style = Infragistics.Win.UltraWinExplorerBar.ItemStyle.StateButton
        Me.expNordeFen.Location = New System.Drawing.Point(0, 0)
        Me.expNordeFen.Name = "expNordeFen"
        Me.expNordeFen.Size = New System.Drawing.Size(80, 429)
        Me.expNordeFen.Style = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarStyle.Listbar
        Me.expNordeFen.TabIndex = 0
        Me.expNordeFen.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.Office2003
        '
        'imlPacks
        '
        Me.imlPacks.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.imlPacks.ImageSize = New System.Drawing.Size(32, 32)
        Me.imlPacks.ImageStream = CType(resources.GetObject("imlPacks.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlPacks.TransparentColor = System.Drawing.Color.White
        '
        'ConfigManager_Fill_Panel
        '
        Me.ConfigManager_Fill_Panel.Controls.Add(Me.expNordeFen)
        Me.ConfigManager_Fill_Panel.Controls.Add(Me.tabMain)
        Me.ConfigManager_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.ConfigManager_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ConfigManager_Fill_Panel.Location = New System.Drawing.Point(115, 26)
        Me.ConfigManager_Fill_Panel.Name = "ConfigManager_Fill_Panel"
        Me.ConfigManager_Fill_Panel.Size = New System.Drawing.Size(387, 403)
        Me.ConfigManager_Fill_Panel.TabIndex = 0
        '
        'tabMain
        '
        Appearance52.BackColor = System.Drawing.SystemColors.Control
        Me.tabMain.Appearance = Appearance52
        Me.tabMain.BackColor = System.Drawing.SystemColors.Window
        Me.tabMain.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl1)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl2)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl3)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tabMain.Size = New System.Drawing.Size(387, 403)
        Me.tabMain.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.VisualStudio2005
        Me.tabMain.TabIndex = 2
        UltraTab1.Key = "Section"
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Sections"
        UltraTab2.Key = "Setting"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "Settings"
        UltraTab3.Key = "Page"
        UltraTab3.TabPage = Me.UltraTabPageControl3
        UltraTab3.Text = "Pages"
        Me.tabMain.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(387, 403)
        '
        'tbMain
        '
        Me.tbMain.DesignerFlags = 1
        Me.tbMain.DockWithinContainer = Me
        Me.tbMain.MdiMergeable = False
        OptionSet1.AllowAllUp = False
        Me.tbMain.OptionSets.Add(OptionSet1)
        Me.tbMain.ShowFullMenusDelay = 500
        Me.tbMain.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2003
        '
        'UltraToolbar2
        '
        UltraToolbar2.DockedColumn = 0
        UltraToolbar2.DockedRow = 0
        UltraToolbar2.IsMainMenuBar = True
        StateButtonTool_Sections.Checked = True
        StateButtonTool_Sections.InstanceProps.IsFirstInGroup = True
        LabelTool2.InstanceProps.IsFirstInGroup = True
        StateButtonTool_Editors.Checked = True
        UltraToolbar2.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool_AllPortals, StateButtonTool_Sections, StateButtonTool_Settings, StateButtonTool_Pages, LabelTool2, StateButtonTool_Editors})
        '
        'UltraTaskPaneToolbar_Tasks
        '
        UltraTaskPaneToolbar_Tasks.DockedColumn = 0
        UltraTaskPaneToolbar_Tasks.DockedContentExtent = 215
        UltraTaskPaneToolbar_Tasks.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        UltraTaskPaneToolbar_Tasks.DockedRow = 0
        UltraTaskPaneToolbar_Tasks.FloatingContentSize = New System.Drawing.Size(196, 376)
        UltraTaskPaneToolbar_Tasks.FloatingLocation = New System.Drawing.Point(2334, 238)
        UltraTaskPaneToolbar_Tasks.FloatingSize = New System.Drawing.Size(196, 400)
        UltraTaskPaneToolbar_Tasks.HomeTaskPaneToolKey = "ConfigEditor"
        UltraTaskPaneToolbar_Tasks.NavigationButtonStyle = Infragistics.Win.UltraWinToolbars.NavigationButtonStyle.Text
        UltraTaskPaneToolbar_Tasks.SelectedTaskPaneToolKey = "ConfigEditor"
        UltraTaskPaneToolbar_Tasks.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {TaskPaneTool_ConfigEditor})
        '
        'UltraTaskPaneToolbar_NordeFen
        '
        Appearance4.TextHAlign = Infragistics.Win.HAlign.Center
        UltraTaskPaneToolbar_NordeFen.Appearance = Appearance4
        UltraTaskPaneToolbar_NordeFen.DockedColumn = 0
        UltraTaskPaneToolbar_NordeFen.DockedContentExtent = 112
        UltraTaskPaneToolbar_NordeFen.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        UltraTaskPaneToolbar_NordeFen.DockedRow = 0
        UltraTaskPaneToolbar_NordeFen.HomeTaskPaneToolKey = "Pack"
        UltraTaskPaneToolbar_NordeFen.NavigationButtonStyle = Infragistics.Win.UltraWinToolbars.NavigationButtonStyle.Text
        UltraTaskPaneToolbar_NordeFen.SelectedTaskPaneToolKey = "Pack"
        UltraTaskPaneToolbar_NordeFen.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.False
        UltraTaskPaneToolbar_NordeFen.Settings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.False
        UltraTaskPaneToolbar_NordeFen.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.True
        UltraTaskPaneToolbar_NordeFen.Settings.AllowDockTop = Infragistics.Win.DefaultableBoolean.False
        UltraTaskPaneToolbar_NordeFen.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.False
        UltraTaskPaneToolbar_NordeFen.ShowHomeButton = Infragistics.Win.DefaultableBoolean.False
        UltraTaskPaneToolbar_NordeFen.Text = "NordeFen"
        UltraTaskPaneToolbar_NordeFen.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {TaskPaneTool_Pack})
        '
        'tbMain
        '
        Me.tbMain.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar2, UltraTaskPaneToolbar_Tasks, UltraTaskPaneToolbar_NordeFen})
        '
        'TaskPaneTool_ConfigEditor1
        '
        TaskPaneTool_ConfigEditor1.Control = Me.SingleConfig1
        TaskPaneTool_ConfigEditor1.SharedProps.Caption = "Configuration Editor"
        TaskPaneTool_ConfigEditor1.SharedProps.ShowInCustomizer = False
        '
        'LabelTool1
        '
        LabelTool1.SharedProps.Spring = True
        '
        'StateButtonTool_Editors1
        '
        StateButtonTool_Editors1.Checked = True
        Appearance5.Image = CType(resources.GetObject("Appearance11.Image"), Object)
        StateButtonTool_Editors1.SharedProps.AppearancesSmall.Appearance = Appearance5
        StateButtonTool_Editors1.SharedProps.Caption = "Editors"
        '
        'TaskPaneTool1_Pack
        '
        TaskPaneTool1_Pack.Control = Me.expNordeFen
        Appearance11.Image = CType(resources.GetObject("Appearance12.Image"), Object)
        TaskPaneTool1_Pack.SharedProps.AppearancesSmall.Appearance = Appearance11
        TaskPaneTool1_Pack.SharedProps.Caption = "NordeFen"
        TaskPaneTool1_Pack.SharedProps.ShowInCustomizer = False
        '
        'StateButtonTool_Sections1
        '
        StateButtonTool_Sections1.Checked = True
        StateButtonTool_Sections1.OptionSetKey = "Flip"
        Appearance12.Image = CType(resources.GetObject("Appearance13.Image"), Object)
        StateButtonTool_Sections1.SharedProps.AppearancesSmall.Appearance = Appearance12
        StateButtonTool_Sections1.SharedProps.Caption = "Sections"
        StateButtonTool_Sections1.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        '
        'StateButtonTool_Settings1
        '
        StateButtonTool_Settings1.OptionSetKey = "Flip"
        Appearance13.Image = CType(resources.GetObject("Appearance14.Image"), Object)
        StateButtonTool_Settings1.SharedProps.AppearancesSmall.Appearance = Appearance13
        StateButtonTool_Settings1.SharedProps.Caption = "Settings"
        StateButtonTool_Settings1.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        '
        'StateButtonTool_Pages2
        '
        StateButtonTool_Pages2.OptionSetKey = "Flip"
        Appearance14.Image = CType(resources.GetObject("Appearance15.Image"), Object)
        StateButtonTool_Pages2.SharedProps.AppearancesSmall.Appearance = Appearance14
        StateButtonTool_Pages2.SharedProps.Caption = "Pages"
        StateButtonTool_Pages2.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        '
        'StateButtonTool_AllPortals1
        '
        Appearance15.Image = CType(resources.GetObject("Appearance16.Image"), Object)
        StateButtonTool_AllPortals1.SharedProps.AppearancesSmall.Appearance = Appearance15
        StateButtonTool_AllPortals1.SharedProps.Caption = "All Portals"
        StateButtonTool_AllPortals1.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        '
        'tbMain
        '
        Me.tbMain.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {TaskPaneTool_ConfigEditor1, LabelTool1, StateButtonTool_Editors1, TaskPaneTool1_Pack, StateButtonTool_Sections1, StateButtonTool_Settings1, StateButtonTool_Pages2, StateButtonTool_AllPortals1})
        '
        '_ProductManager_Toolbars_Dock_Area_Top
        '
        Me._ProductManager_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ProductManager_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._ProductManager_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._ProductManager_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ProductManager_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._ProductManager_Toolbars_Dock_Area_Top.Name = "_ProductManager_Toolbars_Dock_Area_Top"
        Me._ProductManager_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(720, 26)
        Me._ProductManager_Toolbars_Dock_Area_Top.ToolbarsManager = Me.tbMain
        '
        '_ProductManager_Toolbars_Dock_Area_Bottom
        '
        Me._ProductManager_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ProductManager_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._ProductManager_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._ProductManager_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ProductManager_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 429)
        Me._ProductManager_Toolbars_Dock_Area_Bottom.Name = "_ProductManager_Toolbars_Dock_Area_Bottom"
        Me._ProductManager_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(720, 0)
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
        Me._ProductManager_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(115, 403)
        Me._ProductManager_Toolbars_Dock_Area_Left.ToolbarsManager = Me.tbMain
        '
        '_ProductManager_Toolbars_Dock_Area_Right
        '
        Me._ProductManager_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ProductManager_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._ProductManager_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._ProductManager_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ProductManager_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(502, 26)
        Me._ProductManager_Toolbars_Dock_Area_Right.Name = "_ProductManager_Toolbars_Dock_Area_Right"
        Me._ProductManager_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(218, 403)
        Me._ProductManager_Toolbars_Dock_Area_Right.ToolbarsManager = Me.tbMain
        '
        'ConfigManager
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(720, 429)
        Me.Controls.Add(Me.ConfigManager_Fill_Panel)
        Me.Controls.Add(Me._ProductManager_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._ProductManager_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._ProductManager_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._ProductManager_Toolbars_Dock_Area_Bottom)
        Me.Name = "ConfigManager"
        Me.Text = "ConfigManager"
        Me.UltraTabPageControl1.ResumeLayout(False)
        CType(Me.sectionGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        CType(Me.settingGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl3.ResumeLayout(False)
        CType(Me.pageGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.expNordeFen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ConfigManager_Fill_Panel.ResumeLayout(False)
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMain.ResumeLayout(False)
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
