Namespace Support.Controls
Partial Class AppLogger
    Inherits BaseControl

    'UserControl overrides dispose to clean up the component list.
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim AppearanceTop As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("Main")
        Dim Save1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Save")
        Dim Auto1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Auto", "")
        Dim Clear1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Clear")
        Dim Send1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Send")
        Dim Force As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("Force")
        Dim Wrap As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Wrap", "")
        Dim Extended As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Extended", "")
        Dim ToolbarAppearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Save2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Save")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AppLogger))
        Dim Auto2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Auto", "")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Clear3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Clear")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Send2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Send")
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Extended3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Extended", "")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Force2 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("Force")
        Dim Wrap3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Wrap", "")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim DockAreaPane1 As Infragistics.Win.UltraWinDock.DockAreaPane = New Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedRight, New System.Guid("2c09b3a8-56a7-404d-ab7d-415f558bdcd4"))
        Dim DockableControlPane1 As Infragistics.Win.UltraWinDock.DockableControlPane = New Infragistics.Win.UltraWinDock.DockableControlPane(New System.Guid("8e99dc9e-6075-40f5-826a-d08fc090f86b"), New System.Guid("00000000-0000-0000-0000-000000000000"), -1, New System.Guid("2c09b3a8-56a7-404d-ab7d-415f558bdcd4"), -1)
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.pnlLog = New System.Windows.Forms.Panel
        Me.logExtended = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.tbMain = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._AppLogger_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._AppLogger_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._AppLogger_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._AppLogger_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.dockMain = New Infragistics.Win.UltraWinDock.UltraDockManager(Me.components)
        Me._AppLoggerUnpinnedTabAreaLeft = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._AppLoggerUnpinnedTabAreaRight = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._AppLoggerUnpinnedTabAreaTop = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._AppLoggerUnpinnedTabAreaBottom = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._AppLoggerAutoHideControl = New Infragistics.Win.UltraWinDock.AutoHideControl
        Me.DockableWindow1 = New Infragistics.Win.UltraWinDock.DockableWindow
        Me.WindowDockingArea1 = New Infragistics.Win.UltraWinDock.WindowDockingArea
        Me.lsvLog = New System.Windows.Forms.ListView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.pnlLog.SuspendLayout()
        CType(Me.logExtended, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dockMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._AppLoggerAutoHideControl.SuspendLayout()
        Me.DockableWindow1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlLog
        '
        Me.pnlLog.Controls.Add(Me.logExtended)
        Me.pnlLog.Location = New System.Drawing.Point(0, 18)
        Me.pnlLog.Name = "pnlLog"
        Me.pnlLog.Size = New System.Drawing.Size(146, 300)
        Me.pnlLog.TabIndex = 10
        '
        'logExtended
        '
        Me.logExtended.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.logExtended.Dock = System.Windows.Forms.DockStyle.Fill
        Me.logExtended.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.logExtended.Location = New System.Drawing.Point(0, 0)
        Me.logExtended.Multiline = True
        Me.logExtended.Name = "logExtended"
        Me.logExtended.NullText = "No data present"
        AppearanceTop.ForeColor = System.Drawing.SystemColors.GrayText
        AppearanceTop.TextHAlign = Infragistics.Win.HAlign.Center
        AppearanceTop.TextVAlign = Infragistics.Win.VAlign.Middle
        Me.logExtended.NullTextAppearance = AppearanceTop
        Me.logExtended.Scrollbars = System.Windows.Forms.ScrollBars.Both
        Me.logExtended.Size = New System.Drawing.Size(146, 300)
        Me.logExtended.TabIndex = 3
        Me.logExtended.WordWrap = False
        '
        'tbMain
        '
        Me.tbMain.DesignerFlags = 1
        Me.tbMain.DockWithinContainer = Me
        Me.tbMain.ShowFullMenusDelay = 500
        Me.tbMain.ShowQuickCustomizeButton = False
        Me.tbMain.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2000
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.True
        UltraToolbar1.Text = "Main"
        Auto1.Checked = True
        Auto1.InstanceProps.IsFirstInGroup = True
        Send1.InstanceProps.IsFirstInGroup = True
        UltraToolbar1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Save1, Auto1, Clear1, Send1, Force, Wrap, Extended})
        Me.tbMain.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        ToolbarAppearance1.BackColor = System.Drawing.SystemColors.Control
        ToolbarAppearance1.BackColor2 = System.Drawing.SystemColors.HighlightText
        ToolbarAppearance1.BackGradientStyle = CType(3, Infragistics.Win.GradientStyle)
        Me.tbMain.ToolbarSettings.Appearance = ToolbarAppearance1
        Me.tbMain.ToolbarSettings.BorderStyleDocked = Infragistics.Win.UIElementBorderStyle.None
        Appearance3.Image = CType(resources.GetObject("Appearance3.Image"), Object)
        Save2.SharedProps.AppearancesSmall.Appearance = Appearance3
        Save2.SharedProps.Caption = "Save"
        Save2.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Auto2.Checked = True
        Appearance4.Image = CType(resources.GetObject("Appearance4.Image"), Object)
        Auto2.SharedProps.AppearancesSmall.Appearance = Appearance4
        Auto2.SharedProps.Caption = "Auto Save"
        Auto2.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance5.Image = CType(resources.GetObject("Appearance5.Image"), Object)
        Clear3.SharedProps.AppearancesSmall.Appearance = Appearance5
        Clear3.SharedProps.Caption = "Clear"
        Clear3.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance6.Image = CType(resources.GetObject("Appearance6.Image"), Object)
        Send2.SharedProps.AppearancesSmall.Appearance = Appearance6
        Send2.SharedProps.Caption = "Send"
        Send2.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance7.Image = CType(resources.GetObject("Appearance7.Image"), Object)
        Extended3.SharedProps.AppearancesSmall.Appearance = Appearance7
        Extended3.SharedProps.Caption = "Extended"
        Force2.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        Force2.SharedProps.ShowInCustomizer = False
        Force2.SharedProps.Spring = True
        Appearance8.Image = CType(resources.GetObject("Appearance8.Image"), Object)
        Wrap3.SharedProps.AppearancesSmall.Appearance = Appearance8
        Wrap3.SharedProps.Caption = "Wrap Text"
        Me.tbMain.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {Save2, Auto2, Clear3, Send2, Extended3, Force2, Wrap3})
        '
        '_AppLogger_Toolbars_Dock_Area_Left
        '
        Me._AppLogger_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grip
        Me._AppLogger_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
        Me._AppLogger_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._AppLogger_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._AppLogger_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 26)
        Me._AppLogger_Toolbars_Dock_Area_Left.Name = "_AppLogger_Toolbars_Dock_Area_Left"
        Me._AppLogger_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 318)
        Me._AppLogger_Toolbars_Dock_Area_Left.ToolbarsManager = Me.tbMain
        '
        '_AppLogger_Toolbars_Dock_Area_Right
        '
        Me._AppLogger_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grip
        Me._AppLogger_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._AppLogger_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._AppLogger_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._AppLogger_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(352, 26)
        Me._AppLogger_Toolbars_Dock_Area_Right.Name = "_AppLogger_Toolbars_Dock_Area_Right"
        Me._AppLogger_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 318)
        Me._AppLogger_Toolbars_Dock_Area_Right.ToolbarsManager = Me.tbMain
        '
        '_AppLogger_Toolbars_Dock_Area_Top
        '
        Me._AppLogger_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grip
        Me._AppLogger_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._AppLogger_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._AppLogger_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._AppLogger_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._AppLogger_Toolbars_Dock_Area_Top.Name = "_AppLogger_Toolbars_Dock_Area_Top"
        Me._AppLogger_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(352, 26)
        Me._AppLogger_Toolbars_Dock_Area_Top.ToolbarsManager = Me.tbMain
        '
        '_AppLogger_Toolbars_Dock_Area_Bottom
        '
        Me._AppLogger_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grip
        Me._AppLogger_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._AppLogger_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._AppLogger_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._AppLogger_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 344)
        Me._AppLogger_Toolbars_Dock_Area_Bottom.Name = "_AppLogger_Toolbars_Dock_Area_Bottom"
        Me._AppLogger_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(352, 0)
        Me._AppLogger_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.tbMain
        '
        'dockMain
        '
        Me.dockMain.BorderStyleSplitterBars = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.dockMain.BorderStyleUnpinnedTabArea = Infragistics.Win.UIElementBorderStyle.None
        Me.dockMain.CaptionButtonStyle = CType(8, Infragistics.Win.UIElementButtonStyle)
        DockableControlPane1.Control = Me.pnlLog
        DockableControlPane1.FlyoutSize = New System.Drawing.Size(146, -1)
        DockableControlPane1.Key = "Log"
        DockableControlPane1.OriginalControlBounds = New System.Drawing.Rectangle(136, 48, 200, 264)
        DockableControlPane1.Pinned = False
        Appearance9.Image = CType(resources.GetObject("Appearance9.Image"), Object)
        DockableControlPane1.Settings.Appearance = Appearance9
        DockableControlPane1.Size = New System.Drawing.Size(100, 100)
        DockableControlPane1.Text = "Additional Information"
        DockAreaPane1.Panes.AddRange(New Infragistics.Win.UltraWinDock.DockablePaneBase() {DockableControlPane1})
        DockAreaPane1.Size = New System.Drawing.Size(155, 318)
        Me.dockMain.DockAreas.AddRange(New Infragistics.Win.UltraWinDock.DockAreaPane() {DockAreaPane1})
        Me.dockMain.HostControl = Me
        Me.dockMain.WindowStyle = CType(1, Infragistics.Win.UltraWinDock.WindowStyle)
        '
        '_AppLoggerUnpinnedTabAreaLeft
        '
        Me._AppLoggerUnpinnedTabAreaLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me._AppLoggerUnpinnedTabAreaLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._AppLoggerUnpinnedTabAreaLeft.Location = New System.Drawing.Point(0, 26)
        Me._AppLoggerUnpinnedTabAreaLeft.Name = "_AppLoggerUnpinnedTabAreaLeft"
        Me._AppLoggerUnpinnedTabAreaLeft.Owner = Me.dockMain
        Me._AppLoggerUnpinnedTabAreaLeft.Size = New System.Drawing.Size(0, 318)
        Me._AppLoggerUnpinnedTabAreaLeft.TabIndex = 5
        '
        '_AppLoggerUnpinnedTabAreaRight
        '
        Me._AppLoggerUnpinnedTabAreaRight.Dock = System.Windows.Forms.DockStyle.Right
        Me._AppLoggerUnpinnedTabAreaRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._AppLoggerUnpinnedTabAreaRight.Location = New System.Drawing.Point(331, 26)
        Me._AppLoggerUnpinnedTabAreaRight.Name = "_AppLoggerUnpinnedTabAreaRight"
        Me._AppLoggerUnpinnedTabAreaRight.Owner = Me.dockMain
        Me._AppLoggerUnpinnedTabAreaRight.Size = New System.Drawing.Size(21, 318)
        Me._AppLoggerUnpinnedTabAreaRight.TabIndex = 6
        '
        '_AppLoggerUnpinnedTabAreaTop
        '
        Me._AppLoggerUnpinnedTabAreaTop.Dock = System.Windows.Forms.DockStyle.Top
        Me._AppLoggerUnpinnedTabAreaTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._AppLoggerUnpinnedTabAreaTop.Location = New System.Drawing.Point(0, 26)
        Me._AppLoggerUnpinnedTabAreaTop.Name = "_AppLoggerUnpinnedTabAreaTop"
        Me._AppLoggerUnpinnedTabAreaTop.Owner = Me.dockMain
        Me._AppLoggerUnpinnedTabAreaTop.Size = New System.Drawing.Size(331, 0)
        Me._AppLoggerUnpinnedTabAreaTop.TabIndex = 7
        '
        '_AppLoggerUnpinnedTabAreaBottom
        '
        Me._AppLoggerUnpinnedTabAreaBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._AppLoggerUnpinnedTabAreaBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._AppLoggerUnpinnedTabAreaBottom.Location = New System.Drawing.Point(0, 344)
        Me._AppLoggerUnpinnedTabAreaBottom.Name = "_AppLoggerUnpinnedTabAreaBottom"
        Me._AppLoggerUnpinnedTabAreaBottom.Owner = Me.dockMain
        Me._AppLoggerUnpinnedTabAreaBottom.Size = New System.Drawing.Size(331, 0)
        Me._AppLoggerUnpinnedTabAreaBottom.TabIndex = 8
        '
        '_AppLoggerAutoHideControl
        '
        Me._AppLoggerAutoHideControl.Controls.Add(Me.DockableWindow1)
        Me._AppLoggerAutoHideControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._AppLoggerAutoHideControl.Location = New System.Drawing.Point(180, 26)
        Me._AppLoggerAutoHideControl.Name = "_AppLoggerAutoHideControl"
        Me._AppLoggerAutoHideControl.Owner = Me.dockMain
        Me._AppLoggerAutoHideControl.Size = New System.Drawing.Size(151, 318)
        Me._AppLoggerAutoHideControl.TabIndex = 9
        '
        'DockableWindow1
        '
        Me.DockableWindow1.Controls.Add(Me.pnlLog)
        Me.DockableWindow1.Location = New System.Drawing.Point(5, 0)
        Me.DockableWindow1.Name = "DockableWindow1"
        Me.DockableWindow1.Owner = Me.dockMain
        Me.DockableWindow1.Size = New System.Drawing.Size(146, 318)
        Me.DockableWindow1.TabIndex = 0
        '
        'WindowDockingArea1
        '
        Me.WindowDockingArea1.Dock = System.Windows.Forms.DockStyle.Right
        Me.WindowDockingArea1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WindowDockingArea1.Location = New System.Drawing.Point(171, 26)
        Me.WindowDockingArea1.Name = "WindowDockingArea1"
        Me.WindowDockingArea1.Owner = Me.dockMain
        Me.WindowDockingArea1.Size = New System.Drawing.Size(160, 318)
        Me.WindowDockingArea1.TabIndex = 11
        '
        'lsvLog
        '
        Me.lsvLog.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsvLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvLog.FullRowSelect = True
        Me.lsvLog.GridLines = True
        Me.lsvLog.Location = New System.Drawing.Point(0, 26)
        Me.lsvLog.Name = "lsvLog"
        Me.lsvLog.Size = New System.Drawing.Size(331, 318)
        Me.lsvLog.SmallImageList = Me.ImageList1
        Me.lsvLog.TabIndex = 12
        Me.lsvLog.View = System.Windows.Forms.View.Details
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'AppLogger
        '
        Me.Controls.Add(Me._AppLoggerAutoHideControl)
        Me.Controls.Add(Me.lsvLog)
        Me.Controls.Add(Me.WindowDockingArea1)
        Me.Controls.Add(Me._AppLoggerUnpinnedTabAreaTop)
        Me.Controls.Add(Me._AppLoggerUnpinnedTabAreaBottom)
        Me.Controls.Add(Me._AppLoggerUnpinnedTabAreaLeft)
        Me.Controls.Add(Me._AppLoggerUnpinnedTabAreaRight)
        Me.Controls.Add(Me._AppLogger_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._AppLogger_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._AppLogger_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._AppLogger_Toolbars_Dock_Area_Bottom)
        Me.Name = "AppLogger"
        Me.Size = New System.Drawing.Size(352, 344)
        Me.pnlLog.ResumeLayout(False)
        CType(Me.logExtended, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dockMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me._AppLoggerAutoHideControl.ResumeLayout(False)
        Me.DockableWindow1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents _AppLogger_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _AppLogger_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _AppLogger_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _AppLogger_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents tbMain As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents WindowDockingArea1 As Infragistics.Win.UltraWinDock.WindowDockingArea
    Friend WithEvents _AppLoggerUnpinnedTabAreaLeft As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents DockableWindow1 As Infragistics.Win.UltraWinDock.DockableWindow
    Friend WithEvents _AppLoggerUnpinnedTabAreaRight As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents lsvLog As System.Windows.Forms.ListView
    Friend WithEvents pnlLog As System.Windows.Forms.Panel
    Friend WithEvents logExtended As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents dockMain As Infragistics.Win.UltraWinDock.UltraDockManager
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents _AppLoggerUnpinnedTabAreaTop As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _AppLoggerUnpinnedTabAreaBottom As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _AppLoggerAutoHideControl As Infragistics.Win.UltraWinDock.AutoHideControl
End Class
End Namespace
