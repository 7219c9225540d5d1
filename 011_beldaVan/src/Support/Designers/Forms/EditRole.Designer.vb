Namespace Support.Designers.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditRole
#Region " Windows Form Designer generated code "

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
    'Do not modify it using the code editor
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(EditRole))
        Me.cmdRevert = New Infragistics.Win.Misc.UltraButton
        Me.WizardTitle = New Infragistics.Win.Misc.UltraExpandableGroupBox
        Me.UltraExpandableGroupBoxPanel1 = New Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
        Me.lblSubTitle = New Infragistics.Win.Misc.UltraLabel
        Me.lblTitle = New Infragistics.Win.Misc.UltraLabel
        Me.UltraPictureBox2 = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        Me.UltraPictureBox1 = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        Me.cmdOk = New Infragistics.Win.Misc.UltraButton
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton
        Me.lsvRoles = New System.Windows.Forms.ListView
        Me.picNames = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        CType(Me.WizardTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardTitle.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdRevert
        '
        Me.cmdRevert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdRevert.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.cmdRevert.Location = New System.Drawing.Point(8, 312)
        Me.cmdRevert.Name = "cmdRevert"
        Me.cmdRevert.Size = New System.Drawing.Size(72, 24)
        Me.cmdRevert.TabIndex = 23
        Me.cmdRevert.Text = "Revert"
        '
        'WizardTitle
        '
        Me.WizardTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.WizardTitle.Appearance = Appearance2
        Me.WizardTitle.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.Rectangular
        Me.WizardTitle.Controls.Add(Me.UltraExpandableGroupBoxPanel1)
        Me.WizardTitle.Expanded = False
        Me.WizardTitle.ExpandedSize = New System.Drawing.Size(328, 24)
        Me.WizardTitle.ExpansionIndicator = Infragistics.Win.Misc.GroupBoxExpansionIndicator.CheckBox
        Me.WizardTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Appearance5.ForeColor = System.Drawing.SystemColors.GrayText
        Me.WizardTitle.HeaderAppearance = Appearance5
        Me.WizardTitle.Location = New System.Drawing.Point(0, 288)
        Me.WizardTitle.Name = "WizardTitle"
        Me.WizardTitle.ShowFocus = False
        Me.WizardTitle.Size = New System.Drawing.Size(328, 21)
        Me.WizardTitle.SupportThemes = False
        Me.WizardTitle.TabIndex = 22
        Me.WizardTitle.Text = "Property Assistant"
        '
        'UltraExpandableGroupBoxPanel1
        '
        Me.UltraExpandableGroupBoxPanel1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraExpandableGroupBoxPanel1.Name = "UltraExpandableGroupBoxPanel1"
        Me.UltraExpandableGroupBoxPanel1.Size = New System.Drawing.Size(207, 107)
        Me.UltraExpandableGroupBoxPanel1.TabIndex = 0
        Me.UltraExpandableGroupBoxPanel1.Visible = False
        '
        'lblSubTitle
        '
        Me.lblSubTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSubTitle.BackColor = System.Drawing.SystemColors.Window
        Me.lblSubTitle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubTitle.Location = New System.Drawing.Point(16, 40)
        Me.lblSubTitle.Name = "lblSubTitle"
        Me.lblSubTitle.Size = New System.Drawing.Size(192, 16)
        Me.lblSubTitle.TabIndex = 21
        Me.lblSubTitle.Text = "Set the access level for an item"
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Window
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(8, 16)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(200, 24)
        Me.lblTitle.TabIndex = 20
        Me.lblTitle.Text = "Role Selector"
        '
        'UltraPictureBox2
        '
        Me.UltraPictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraPictureBox2.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox2.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraPictureBox2.Image = resources.GetObject("UltraPictureBox2.Image")
        Me.UltraPictureBox2.Location = New System.Drawing.Point(256, 8)
        Me.UltraPictureBox2.Name = "UltraPictureBox2"
        Me.UltraPictureBox2.Size = New System.Drawing.Size(64, 56)
        Me.UltraPictureBox2.TabIndex = 19
        '
        'UltraPictureBox1
        '
        Me.UltraPictureBox1.BackColor = System.Drawing.SystemColors.Window
        Me.UltraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox1.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraPictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraPictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.UltraPictureBox1.Name = "UltraPictureBox1"
        Me.UltraPictureBox1.Size = New System.Drawing.Size(328, 72)
        Me.UltraPictureBox1.TabIndex = 18
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.cmdOk.Location = New System.Drawing.Point(176, 312)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(72, 24)
        Me.cmdOk.TabIndex = 17
        Me.cmdOk.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.cmdCancel.Location = New System.Drawing.Point(256, 312)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 16
        Me.cmdCancel.Text = "Cancel"
        '
        'lsvRoles
        '
        Me.lsvRoles.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lsvRoles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsvRoles.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsvRoles.FullRowSelect = True
        Me.lsvRoles.GridLines = True
        Me.lsvRoles.Location = New System.Drawing.Point(10, 88)
        Me.lsvRoles.Name = "lsvRoles"
        Me.lsvRoles.Size = New System.Drawing.Size(308, 190)
        Me.lsvRoles.TabIndex = 78
        Me.lsvRoles.View = System.Windows.Forms.View.Details
        '
        'picNames
        '
        Me.picNames.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picNames.BorderShadowColor = System.Drawing.Color.Empty
        Me.picNames.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.picNames.Location = New System.Drawing.Point(8, 80)
        Me.picNames.Name = "picNames"
        Me.picNames.Size = New System.Drawing.Size(312, 200)
        Me.picNames.TabIndex = 77
        '
        'EditRole
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(328, 341)
        Me.Controls.Add(Me.lsvRoles)
        Me.Controls.Add(Me.picNames)
        Me.Controls.Add(Me.cmdRevert)
        Me.Controls.Add(Me.WizardTitle)
        Me.Controls.Add(Me.lblSubTitle)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.UltraPictureBox2)
        Me.Controls.Add(Me.UltraPictureBox1)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.Name = "EditRole"
        Me.Text = "EditRole"
        CType(Me.WizardTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardTitle.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
    Friend WithEvents lsvRoles As System.Windows.Forms.ListView
    Friend WithEvents UltraPictureBox2 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraExpandableGroupBoxPanel1 As Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
    Friend WithEvents lblTitle As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdOk As Infragistics.Win.Misc.UltraButton
    Friend WithEvents WizardTitle As Infragistics.Win.Misc.UltraExpandableGroupBox
    Friend WithEvents UltraPictureBox1 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents cmdRevert As Infragistics.Win.Misc.UltraButton
    Friend WithEvents picNames As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents lblSubTitle As Infragistics.Win.Misc.UltraLabel
End Class
End Namespace
