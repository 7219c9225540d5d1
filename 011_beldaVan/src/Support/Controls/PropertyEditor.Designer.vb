Namespace Support.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PropertyEditor
    Inherits BaseControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Public WithEvents tbMain As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _SingleOrder_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _SingleOrder_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _SingleOrder_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _SingleOrder_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Public WithEvents propGrid As System.Windows.Forms.PropertyGrid
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim OptionSet1 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("Layout")
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("Main")
        Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Edit", "")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Save")
        Dim StateButtonTool2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Categorized", "Layout")
        Dim StateButtonTool5 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Alphabetical", "Layout")
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Save")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PropertyEditor))
        Dim StateButtonTool3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Categorized", "Layout")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim StateButtonTool4 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Alphabetical", "Layout")
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim StateButtonTool6 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Edit", "")
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.propGrid = New System.Windows.Forms.PropertyGrid()
        Me.tbMain = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._SingleOrder_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._SingleOrder_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._SingleOrder_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._SingleOrder_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'propGrid
        '
        Me.propGrid.CommandsVisibleIfAvailable = True
        Me.propGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.propGrid.LargeButtons = False
        Me.propGrid.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.propGrid.Location = New System.Drawing.Point(0, 26)
        Me.propGrid.Name = "propGrid"
        Me.propGrid.Size = New System.Drawing.Size(200, 302)
        Me.propGrid.TabIndex = 14
        Me.propGrid.ToolbarVisible = False
        Me.propGrid.ViewBackColor = System.Drawing.SystemColors.Window
        Me.propGrid.ViewForeColor = System.Drawing.SystemColors.WindowText
        '
        'tbMain
        '
        Me.tbMain.DesignerFlags = 1
        Me.tbMain.DockWithinContainer = Me
        OptionSet1.AllowAllUp = False
        Me.tbMain.OptionSets.Add(OptionSet1)
        Me.tbMain.ShowFullMenusDelay = 500
        Me.tbMain.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2003
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.IsMainMenuBar = True
        UltraToolbar1.Text = "Main"
        ButtonTool1.InstanceProps.IsFirstInGroup = True
        StateButtonTool2.Checked = True
        StateButtonTool2.InstanceProps.IsFirstInGroup = True
        UltraToolbar1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool1, ButtonTool1, StateButtonTool2, StateButtonTool5})
        Me.tbMain.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Appearance11.BackColor = System.Drawing.SystemColors.Control
        Appearance11.BackColor2 = System.Drawing.SystemColors.HighlightText
        Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Me.tbMain.ToolbarSettings.Appearance = Appearance11
        Me.tbMain.ToolbarSettings.BorderStyleDocked = Infragistics.Win.UIElementBorderStyle.None
        Appearance7.Image = CType(resources.GetObject("Appearance2.Image"), Object)
        ButtonTool3.SharedProps.AppearancesSmall.Appearance = Appearance7
        ButtonTool3.SharedProps.Caption = "Save"
        StateButtonTool3.Checked = True
        StateButtonTool3.OptionSetKey = "Layout"
        Appearance8.Image = CType(resources.GetObject("Appearance3.Image"), Object)
        StateButtonTool3.SharedProps.AppearancesSmall.Appearance = Appearance8
        StateButtonTool3.SharedProps.Caption = "Categorized"
        StateButtonTool4.OptionSetKey = "Layout"
        Appearance9.Image = CType(resources.GetObject("Appearance4.Image"), Object)
        StateButtonTool4.SharedProps.AppearancesSmall.Appearance = Appearance9
        StateButtonTool4.SharedProps.Caption = "Alphabetical"
        Appearance10.Image = CType(resources.GetObject("Appearance5.Image"), Object)
        StateButtonTool6.SharedProps.AppearancesSmall.Appearance = Appearance10
        StateButtonTool6.SharedProps.Caption = "Edit"
        StateButtonTool6.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Me.tbMain.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool3, StateButtonTool3, StateButtonTool4, StateButtonTool6})
        '
        '_SingleOrder_Toolbars_Dock_Area_Top
        '
        Me._SingleOrder_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._SingleOrder_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._SingleOrder_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._SingleOrder_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._SingleOrder_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._SingleOrder_Toolbars_Dock_Area_Top.Name = "_SingleOrder_Toolbars_Dock_Area_Top"
        Me._SingleOrder_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(200, 26)
        Me._SingleOrder_Toolbars_Dock_Area_Top.ToolbarsManager = Me.tbMain
        '
        '_SingleOrder_Toolbars_Dock_Area_Bottom
        '
        Me._SingleOrder_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._SingleOrder_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._SingleOrder_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._SingleOrder_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._SingleOrder_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 328)
        Me._SingleOrder_Toolbars_Dock_Area_Bottom.Name = "_SingleOrder_Toolbars_Dock_Area_Bottom"
        Me._SingleOrder_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(200, 0)
        Me._SingleOrder_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.tbMain
        '
        '_SingleOrder_Toolbars_Dock_Area_Left
        '
        Me._SingleOrder_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._SingleOrder_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
        Me._SingleOrder_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._SingleOrder_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._SingleOrder_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 26)
        Me._SingleOrder_Toolbars_Dock_Area_Left.Name = "_SingleOrder_Toolbars_Dock_Area_Left"
        Me._SingleOrder_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 302)
        Me._SingleOrder_Toolbars_Dock_Area_Left.ToolbarsManager = Me.tbMain
        '
        '_SingleOrder_Toolbars_Dock_Area_Right
        '
        Me._SingleOrder_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._SingleOrder_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._SingleOrder_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._SingleOrder_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._SingleOrder_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(200, 26)
        Me._SingleOrder_Toolbars_Dock_Area_Right.Name = "_SingleOrder_Toolbars_Dock_Area_Right"
        Me._SingleOrder_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 302)
        Me._SingleOrder_Toolbars_Dock_Area_Right.ToolbarsManager = Me.tbMain
        '
        'PropertyEditor
        '
        Me.Controls.Add(Me.propGrid)
        Me.Controls.Add(Me._SingleOrder_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._SingleOrder_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._SingleOrder_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._SingleOrder_Toolbars_Dock_Area_Bottom)
        Me.Name = "PropertyEditor"
        Me.Size = New System.Drawing.Size(200, 328)
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
