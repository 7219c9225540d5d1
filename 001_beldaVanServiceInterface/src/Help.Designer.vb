Partial Class Help
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.DynaHelp1 = New PriteLix.Windows.Controls.DynaHelp
        Me.SmartTabStrip1 = New Xceed.SmartUI.Controls.TabStrip.SmartTabStrip(Me.components)
        Me.SmartToolBar1 = New Xceed.SmartUI.Controls.ToolBar.SmartToolBar(Me.components)
        Me.SuspendLayout()
        '
        'DynaHelp1
        '
        Me.DynaHelp1.ContentRoot = ""
        Me.DynaHelp1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DynaHelp1.HelpDirectory = ""
        Me.DynaHelp1.Location = New System.Drawing.Point(0, 0)
        Me.DynaHelp1.Name = "DynaHelp1"
        Me.DynaHelp1.ShowBorder = False
        Me.DynaHelp1.Size = New System.Drawing.Size(264, 517)
        Me.DynaHelp1.TabIndex = 1
        Me.DynaHelp1.WindowLaunch = False
        '
        'SmartTabStrip1
        '
        Me.SmartTabStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SmartTabStrip1.Items.AddRange(New Object() {New Xceed.SmartUI.Controls.TabStrip.Tab("Content", 4), New Xceed.SmartUI.Controls.TabStrip.Tab("Index", 2), New Xceed.SmartUI.Controls.TabStrip.Tab("Search", 3)})
        Me.SmartTabStrip1.Location = New System.Drawing.Point(0, 496)
        Me.SmartTabStrip1.Name = "SmartTabStrip1"
        Me.SmartTabStrip1.Size = New System.Drawing.Size(616, 21)
        Me.SmartTabStrip1.TabIndex = 2
        Me.SmartTabStrip1.Text = "stpMain"
        Me.SmartTabStrip1.Visible = False
        '
        'SmartToolBar1
        '
        Me.SmartToolBar1.Items.AddRange(New Object() {New Xceed.SmartUI.Controls.ToolBar.CheckTool("Content", 4), New Xceed.SmartUI.Controls.ToolBar.CheckTool("Index", 2), New Xceed.SmartUI.Controls.ToolBar.CheckTool("Search", 3)})
        Me.SmartToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.SmartToolBar1.Name = "SmartToolBar1"
        Me.SmartToolBar1.Size = New System.Drawing.Size(616, 27)
        Me.SmartToolBar1.TabIndex = 1
        Me.SmartToolBar1.Text = "tlbMain"
        Me.SmartToolBar1.UIStyle = CType(4, Xceed.SmartUI.UIStyle.UIStyle)
        '
        'Help
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(264, 517)
        Me.Controls.Add(Me.DynaHelp1)
        Me.KeyPreview = True
        Me.Name = "Help"
        Me.Text = "Help"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DynaHelp1 As PriteLix.Windows.Controls.DynaHelp
    Friend WithEvents SmartTabStrip1 As Xceed.SmartUI.Controls.TabStrip.SmartTabStrip
    Friend WithEvents SmartToolBar1 As Xceed.SmartUI.Controls.ToolBar.SmartToolBar

End Class
