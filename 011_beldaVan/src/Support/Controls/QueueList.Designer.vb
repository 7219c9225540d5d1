Namespace Support.Controls
    Partial Class QueueList
        Inherits beldaVan.Support.Controls.BaseControl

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
        Friend WithEvents fileGrid As Infragistics.Win.UltraWinGrid.UltraGrid
        Friend WithEvents tbMain As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
        Friend WithEvents _BaseControl_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Friend WithEvents _BaseControl_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Friend WithEvents _BaseControl_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Friend WithEvents _BaseControl_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Friend WithEvents UltraProgressBar1 As Infragistics.Win.UltraWinProgressBar.UltraProgressBar
        Friend WithEvents lblEmpty As Infragistics.Win.Misc.UltraLabel
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
            Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("files", -1)
            Dim UltraGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("name")
            Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim UltraGridColumn2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("direction")
            Dim UltraGridColumn3 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("localpath")
            Dim UltraGridColumn4 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("serverpath")
            Dim UltraGridColumn5 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("time")
            Dim UltraGridColumn6 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("status")
            Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim UltraGridColumn7 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("order", -1, Nothing, 0, CType(1, Infragistics.Win.UltraWinGrid.SortIndicator), False)
            Dim UltraGridColumn8 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("progress")
            Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim UltraGridColumn9 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("key")
            Dim UltraGridColumn10 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("config")
            Dim UltraGridColumn11 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("operation")
            Dim UltraGridColumn12 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("error")
            Dim UltraGridColumn13 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("xpath")
            Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("Main")
            Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Auto Clear", "")
            Dim StateButtonTool2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Pause", "")
            Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ClearDone")
            Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Reset")
            Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Clear")
            Dim StateButtonTool3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Pause", "")
            Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(QueueList))
            Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Clear")
            Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim StateButtonTool4 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Auto Clear", "")
            Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Reset")
            Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ClearDone")
            Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("QueueMenu")
            Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("TransferNext")
            Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ResetItem")
            Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("RemoveItem")
            Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("RemoveItem")
            Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ResetItem")
            Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("TransferNext")
            Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
            Me.fileGrid = New Infragistics.Win.UltraWinGrid.UltraGrid()
            Me.tbMain = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
            Me._BaseControl_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
            Me._BaseControl_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
            Me._BaseControl_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
            Me._BaseControl_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
            Me.UltraProgressBar1 = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar()
            Me.lblEmpty = New Infragistics.Win.Misc.UltraLabel()
            CType(Me.fileGrid, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.tbMain, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'fileGrid
            '
            Me.fileGrid.AllowDrop = True
            Me.tbMain.SetContextMenuUltra(Me.fileGrid, "QueueMenu")
            Appearance1.BackColor = System.Drawing.SystemColors.Window
            Me.fileGrid.DisplayLayout.Appearance = Appearance1
            Me.fileGrid.DisplayLayout.AutoFitStyle = CType(-1, Infragistics.Win.UltraWinGrid.AutoFitStyle)
            Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
            UltraGridColumn1.CellAppearance = Appearance2
            UltraGridColumn1.Header.VisiblePosition = 1
            UltraGridColumn1.RowLayoutColumnInfo.OriginX = 2
            UltraGridColumn1.RowLayoutColumnInfo.OriginY = 0
            UltraGridColumn1.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(274, 0)
            UltraGridColumn1.RowLayoutColumnInfo.SpanX = 2
            UltraGridColumn1.RowLayoutColumnInfo.SpanY = 2
            UltraGridColumn2.Header.VisiblePosition = 2
            UltraGridColumn2.RowLayoutColumnInfo.OriginX = 6
            UltraGridColumn2.RowLayoutColumnInfo.OriginY = 0
            UltraGridColumn2.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(64, 0)
            UltraGridColumn2.RowLayoutColumnInfo.SpanX = 2
            UltraGridColumn2.RowLayoutColumnInfo.SpanY = 2
            UltraGridColumn3.Header.VisiblePosition = 3
            UltraGridColumn3.Hidden = True
            UltraGridColumn4.Header.VisiblePosition = 4
            UltraGridColumn4.Hidden = True
            UltraGridColumn5.Header.VisiblePosition = 5
            UltraGridColumn5.RowLayoutColumnInfo.OriginX = 4
            UltraGridColumn5.RowLayoutColumnInfo.OriginY = 0
            UltraGridColumn5.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(70, 0)
            UltraGridColumn5.RowLayoutColumnInfo.SpanX = 2
            UltraGridColumn5.RowLayoutColumnInfo.SpanY = 2
            Appearance15.TextHAlign = Infragistics.Win.HAlign.Center
            UltraGridColumn6.CellAppearance = Appearance15
            UltraGridColumn6.Header.VisiblePosition = 0
            UltraGridColumn6.Hidden = True
            UltraGridColumn6.RowLayoutColumnInfo.OriginX = 0
            UltraGridColumn6.RowLayoutColumnInfo.OriginY = 0
            UltraGridColumn6.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(78, 0)
            UltraGridColumn6.RowLayoutColumnInfo.SpanX = 2
            UltraGridColumn6.RowLayoutColumnInfo.SpanY = 2
            UltraGridColumn7.Header.VisiblePosition = 6
            UltraGridColumn7.RowLayoutColumnInfo.OriginX = 0
            UltraGridColumn7.RowLayoutColumnInfo.OriginY = 0
            UltraGridColumn7.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(36, 0)
            UltraGridColumn7.RowLayoutColumnInfo.SpanX = 2
            UltraGridColumn7.RowLayoutColumnInfo.SpanY = 2
            Appearance16.TextHAlign = Infragistics.Win.HAlign.Center
            UltraGridColumn8.CellAppearance = Appearance16
            UltraGridColumn8.Header.VisiblePosition = 7
            UltraGridColumn8.RowLayoutColumnInfo.OriginX = 8
            UltraGridColumn8.RowLayoutColumnInfo.OriginY = 0
            UltraGridColumn8.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(100, 0)
            UltraGridColumn8.RowLayoutColumnInfo.SpanX = 2
            UltraGridColumn8.RowLayoutColumnInfo.SpanY = 2
            UltraGridColumn9.Header.VisiblePosition = 8
            UltraGridColumn9.Hidden = True
            UltraGridColumn10.Header.VisiblePosition = 9
            UltraGridColumn10.Hidden = True
            UltraGridColumn11.Header.VisiblePosition = 10
            UltraGridColumn11.Hidden = True
            UltraGridColumn12.Header.Caption = "message"
            UltraGridColumn12.Header.VisiblePosition = 11
            UltraGridColumn12.RowLayoutColumnInfo.PreferredCellSize = New System.Drawing.Size(152, 0)
            UltraGridColumn13.Header.VisiblePosition = 12
            UltraGridColumn13.Hidden = True
            UltraGridBand1.Columns.AddRange(New Object() {UltraGridColumn1, UltraGridColumn2, UltraGridColumn3, UltraGridColumn4, UltraGridColumn5, UltraGridColumn6, UltraGridColumn7, UltraGridColumn8, UltraGridColumn9, UltraGridColumn10, UltraGridColumn11, UltraGridColumn12, UltraGridColumn13})
            UltraGridBand1.GroupHeadersVisible = False
            Appearance18.BackColor = System.Drawing.Color.LightCyan
            UltraGridBand1.Override.ActiveRowAppearance = Appearance18
            UltraGridBand1.Override.AllowRowLayoutCellSizing = CType(2, Infragistics.Win.UltraWinGrid.RowLayoutSizing)
            UltraGridBand1.Override.AllowRowLayoutLabelSizing = CType(2, Infragistics.Win.UltraWinGrid.RowLayoutSizing)
            UltraGridBand1.UseRowLayout = True
            Me.fileGrid.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
            Me.fileGrid.DisplayLayout.BorderStyle = CType(7, Infragistics.Win.UIElementBorderStyle)
            Appearance19.BackColor = System.Drawing.SystemColors.Control
            Appearance19.BackColor2 = System.Drawing.SystemColors.Window
            Appearance19.BackGradientStyle = CType(3, Infragistics.Win.GradientStyle)
            Me.fileGrid.DisplayLayout.GroupByBox.Appearance = Appearance19
            Me.fileGrid.DisplayLayout.GroupByBox.Hidden = True
            Appearance20.BackColor = System.Drawing.Color.Transparent
            Me.fileGrid.DisplayLayout.GroupByBox.PromptAppearance = Appearance20
            Appearance21.BackColor = System.Drawing.Color.Azure
            Appearance21.ForeColor = System.Drawing.SystemColors.WindowText
            Me.fileGrid.DisplayLayout.Override.ActiveRowAppearance = Appearance21
            Me.fileGrid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
            Me.fileGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
            Me.fileGrid.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.True
            Me.fileGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            Me.fileGrid.DisplayLayout.Override.BorderStyleCell = CType(1, Infragistics.Win.UIElementBorderStyle)
            Me.fileGrid.DisplayLayout.Override.BorderStyleRow = CType(1, Infragistics.Win.UIElementBorderStyle)
            Me.fileGrid.DisplayLayout.Override.CellClickAction = CType(2, Infragistics.Win.UltraWinGrid.CellClickAction)
            Me.fileGrid.DisplayLayout.Override.HeaderClickAction = CType(3, Infragistics.Win.UltraWinGrid.HeaderClickAction)
            Me.fileGrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
            Me.fileGrid.DisplayLayout.Override.SelectTypeCell = CType(1, Infragistics.Win.UltraWinGrid.SelectType)
            Me.fileGrid.DisplayLayout.Override.SelectTypeCol = CType(1, Infragistics.Win.UltraWinGrid.SelectType)
            Me.fileGrid.DisplayLayout.Override.SelectTypeGroupByRow = CType(1, Infragistics.Win.UltraWinGrid.SelectType)
            Me.fileGrid.DisplayLayout.Override.SelectTypeRow = CType(3, Infragistics.Win.UltraWinGrid.SelectType)
            Me.fileGrid.DisplayLayout.ScrollStyle = CType(1, Infragistics.Win.UltraWinGrid.ScrollStyle)
            Me.fileGrid.DisplayLayout.TabNavigation = CType(2, Infragistics.Win.UltraWinGrid.TabNavigation)
            Me.fileGrid.DisplayLayout.ViewStyleBand = CType(2, Infragistics.Win.UltraWinGrid.ViewStyleBand)
            Me.fileGrid.Dock = System.Windows.Forms.DockStyle.Fill
            Me.fileGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.fileGrid.Location = New System.Drawing.Point(26, 0)
            Me.fileGrid.Name = "fileGrid"
            Me.fileGrid.Size = New System.Drawing.Size(606, 200)
            Me.fileGrid.TabIndex = 3
            '
            'tbMain
            '
            Me.tbMain.DesignerFlags = 1
            Me.tbMain.DockWithinContainer = Me
            Me.tbMain.MdiMergeable = False
            Me.tbMain.ShowFullMenusDelay = 500
            Me.tbMain.Style = CType(1, Infragistics.Win.UltraWinToolbars.ToolbarStyle)
            UltraToolbar1.DockedColumn = 0
            UltraToolbar1.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
            UltraToolbar1.DockedRow = 0
            UltraToolbar1.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.True
            UltraToolbar1.Text = "Main"
            StateButtonTool2.InstanceProps.IsFirstInGroup = True
            ButtonTool2.InstanceProps.IsFirstInGroup = True
            ButtonTool3.InstanceProps.IsFirstInGroup = True
            UltraToolbar1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool1, StateButtonTool2, ButtonTool1, ButtonTool2, ButtonTool3})
            Me.tbMain.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
            Appearance22.Image = CType(resources.GetObject("Appearance9.Image"), Object)
            StateButtonTool3.SharedProps.AppearancesSmall.Appearance = Appearance22
            Appearance23.Image = CType(resources.GetObject("Appearance10.Image"), Object)
            StateButtonTool3.SharedProps.AppearancesSmall.PressedAppearance = Appearance23
            StateButtonTool3.SharedProps.Caption = "Send/Pause"
            Appearance24.Image = CType(resources.GetObject("Appearance11.Image"), Object)
            ButtonTool4.SharedProps.AppearancesSmall.Appearance = Appearance24
            ButtonTool4.SharedProps.Caption = "Clear All"
            Appearance25.Image = CType(resources.GetObject("Appearance12.Image"), Object)
            StateButtonTool4.SharedProps.AppearancesSmall.Appearance = Appearance25
            StateButtonTool4.SharedProps.Caption = "Auto Clear"
            Appearance26.Image = CType(resources.GetObject("Appearance13.Image"), Object)
            ButtonTool5.SharedProps.AppearancesSmall.Appearance = Appearance26
            ButtonTool5.SharedProps.Caption = "Reset Queue"
            Appearance27.Image = CType(resources.GetObject("Appearance14.Image"), Object)
            ButtonTool6.SharedProps.AppearancesSmall.Appearance = Appearance27
            ButtonTool6.SharedProps.Caption = "Clear"
            PopupMenuTool1.SharedProps.Caption = "QueueMenu"
            ButtonTool9.InstanceProps.IsFirstInGroup = True
            PopupMenuTool1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool7, ButtonTool8, ButtonTool9})
            Appearance28.Image = CType(resources.GetObject("Appearance15.Image"), Object)
            ButtonTool10.SharedProps.AppearancesSmall.Appearance = Appearance28
            ButtonTool10.SharedProps.Caption = "Remove"
            Appearance29.Image = CType(resources.GetObject("Appearance16.Image"), Object)
            ButtonTool11.SharedProps.AppearancesSmall.Appearance = Appearance29
            ButtonTool11.SharedProps.Caption = "Reset"
            Appearance30.Image = CType(resources.GetObject("Appearance17.Image"), Object)
            ButtonTool12.SharedProps.AppearancesSmall.Appearance = Appearance30
            ButtonTool12.SharedProps.Caption = "Transfer Next"
            Me.tbMain.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool3, ButtonTool4, StateButtonTool4, ButtonTool5, ButtonTool6, PopupMenuTool1, ButtonTool10, ButtonTool11, ButtonTool12})
            '
            '_BaseControl_Toolbars_Dock_Area_Left
            '
            Me._BaseControl_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
            Me._BaseControl_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
            Me._BaseControl_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
            Me._BaseControl_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
            Me._BaseControl_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 0)
            Me._BaseControl_Toolbars_Dock_Area_Left.Name = "_BaseControl_Toolbars_Dock_Area_Left"
            Me._BaseControl_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(26, 200)
            Me._BaseControl_Toolbars_Dock_Area_Left.ToolbarsManager = Me.tbMain
            '
            '_BaseControl_Toolbars_Dock_Area_Right
            '
            Me._BaseControl_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
            Me._BaseControl_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
            Me._BaseControl_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
            Me._BaseControl_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
            Me._BaseControl_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(632, 0)
            Me._BaseControl_Toolbars_Dock_Area_Right.Name = "_BaseControl_Toolbars_Dock_Area_Right"
            Me._BaseControl_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 200)
            Me._BaseControl_Toolbars_Dock_Area_Right.ToolbarsManager = Me.tbMain
            '
            '_BaseControl_Toolbars_Dock_Area_Top
            '
            Me._BaseControl_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
            Me._BaseControl_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
            Me._BaseControl_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
            Me._BaseControl_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
            Me._BaseControl_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
            Me._BaseControl_Toolbars_Dock_Area_Top.Name = "_BaseControl_Toolbars_Dock_Area_Top"
            Me._BaseControl_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(632, 0)
            Me._BaseControl_Toolbars_Dock_Area_Top.ToolbarsManager = Me.tbMain
            '
            '_BaseControl_Toolbars_Dock_Area_Bottom
            '
            Me._BaseControl_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
            Me._BaseControl_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
            Me._BaseControl_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
            Me._BaseControl_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
            Me._BaseControl_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 200)
            Me._BaseControl_Toolbars_Dock_Area_Bottom.Name = "_BaseControl_Toolbars_Dock_Area_Bottom"
            Me._BaseControl_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(632, 0)
            Me._BaseControl_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.tbMain
            '
            'UltraProgressBar1
            '
            Appearance31.TextHAlign = Infragistics.Win.HAlign.Center
            Me.UltraProgressBar1.Appearance = Appearance31
            Me.UltraProgressBar1.BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle)
            Me.UltraProgressBar1.Location = New System.Drawing.Point(1272, 1144)
            Me.UltraProgressBar1.Name = "UltraProgressBar1"
            Me.UltraProgressBar1.Size = New System.Drawing.Size(160, 16)
            Me.UltraProgressBar1.TabIndex = 8
            Me.UltraProgressBar1.Text = "[Formatted]"
            Me.UltraProgressBar1.Value = 50
            '
            'lblEmpty
            '
            Appearance32.ForeColor = System.Drawing.SystemColors.GrayText
            Appearance32.TextHAlign = Infragistics.Win.HAlign.Center
            Appearance32.TextVAlign = Infragistics.Win.VAlign.Middle
            Me.lblEmpty.Appearance = Appearance32
            Me.lblEmpty.BackColor = System.Drawing.SystemColors.Window
            Me.lblEmpty.Dock = System.Windows.Forms.DockStyle.Fill
            Me.lblEmpty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblEmpty.Location = New System.Drawing.Point(26, 0)
            Me.lblEmpty.Name = "lblEmpty"
            Me.lblEmpty.Size = New System.Drawing.Size(606, 200)
            Me.lblEmpty.TabIndex = 13
            Me.lblEmpty.Text = "Empty Queue"
            '
            'QueueList
            '
            Me.AllowDrop = True
            Me.Controls.Add(Me.lblEmpty)
            Me.Controls.Add(Me.UltraProgressBar1)
            Me.Controls.Add(Me.fileGrid)
            Me.Controls.Add(Me._BaseControl_Toolbars_Dock_Area_Left)
            Me.Controls.Add(Me._BaseControl_Toolbars_Dock_Area_Right)
            Me.Controls.Add(Me._BaseControl_Toolbars_Dock_Area_Top)
            Me.Controls.Add(Me._BaseControl_Toolbars_Dock_Area_Bottom)
            Me.Name = "QueueList"
            Me.Size = New System.Drawing.Size(632, 200)
            CType(Me.fileGrid, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.tbMain, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)

        End Sub

    End Class
End Namespace
