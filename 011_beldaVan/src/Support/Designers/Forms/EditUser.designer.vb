Option Strict Off
Namespace Support.Designers.Forms
Partial Class EditUser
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
    Friend WithEvents WizardTitle As Infragistics.Win.Misc.UltraExpandableGroupBox
    Friend WithEvents UltraExpandableGroupBoxPanel1 As Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
    Friend WithEvents lblSubTitle As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblTitle As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraPictureBox2 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraPictureBox1 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents cmdOk As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdRevert As Infragistics.Win.Misc.UltraButton
    Friend WithEvents grpName As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents lsvNames As System.Windows.Forms.ListView
    Friend WithEvents cboTypes As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents picNames As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents grpEmail As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents cboSearch As Infragistics.Win.UltraWinEditors.UltraComboEditor
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance
        Dim EditorButton1 As Infragistics.Win.UltraWinEditors.EditorButton
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(EditUser))
        EditorButton1 = New Infragistics.Win.UltraWinEditors.EditorButton("Find")
        Appearance3 = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance
        Appearance4 = New Infragistics.Win.Appearance
        Appearance5 = New Infragistics.Win.Appearance
        Me.WizardTitle = New Infragistics.Win.Misc.UltraExpandableGroupBox
        Me.UltraExpandableGroupBoxPanel1 = New Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
        Me.lblSubTitle = New Infragistics.Win.Misc.UltraLabel
        Me.lblTitle = New Infragistics.Win.Misc.UltraLabel
        Me.UltraPictureBox2 = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        Me.UltraPictureBox1 = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        Me.cmdOk = New Infragistics.Win.Misc.UltraButton
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton
        Me.cmdRevert = New Infragistics.Win.Misc.UltraButton
        Me.grpName = New Infragistics.Win.Misc.UltraGroupBox
        Me.lsvNames = New System.Windows.Forms.ListView
        Me.cboTypes = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.picNames = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        Me.grpEmail = New Infragistics.Win.Misc.UltraGroupBox
        Me.cboSearch = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        CType(Me.WizardTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardTitle.SuspendLayout()
        CType(Me.grpName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpName.SuspendLayout()
        CType(Me.cboTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpEmail.SuspendLayout()
        CType(Me.cboSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WizardTitle
        '
        Me.WizardTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Appearance1.ForeColor = System.Drawing.SystemColors.GrayText
        Me.WizardTitle.Appearance = Appearance1
        Me.WizardTitle.BorderStyle = CType(1, Infragistics.Win.Misc.GroupBoxBorderStyle)
        Me.WizardTitle.Controls.Add(Me.UltraExpandableGroupBoxPanel1)
        Me.WizardTitle.Expanded = False
        Me.WizardTitle.ExpandedSize = New System.Drawing.Size(320, 24)
        Me.WizardTitle.ExpansionIndicator = CType(2, Infragistics.Win.Misc.GroupBoxExpansionIndicator)
        Me.WizardTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.WizardTitle.HeaderAppearance = Appearance2
        Me.WizardTitle.Location = New System.Drawing.Point(0, 304)
        Me.WizardTitle.Name = "WizardTitle"
        Me.WizardTitle.ShowFocus = False
        Me.WizardTitle.Size = New System.Drawing.Size(320, 21)
        Me.WizardTitle.SupportThemes = False
        Me.WizardTitle.TabIndex = 14
        Me.WizardTitle.Text = "Property Assistant"
        '
        'UltraExpandableGroupBoxPanel1
        '
        Me.UltraExpandableGroupBoxPanel1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraExpandableGroupBoxPanel1.Name = "UltraExpandableGroupBoxPanel1"
        Me.UltraExpandableGroupBoxPanel1.Size = New System.Drawing.Size(205, 105)
        Me.UltraExpandableGroupBoxPanel1.TabIndex = 0
        Me.UltraExpandableGroupBoxPanel1.Visible = False
        '
        'lblSubTitle
        '
        Me.lblSubTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblSubTitle.BackColor = System.Drawing.SystemColors.Window
        Me.lblSubTitle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubTitle.Location = New System.Drawing.Point(16, 40)
        Me.lblSubTitle.Name = "lblSubTitle"
        Me.lblSubTitle.Size = New System.Drawing.Size(240, 16)
        Me.lblSubTitle.TabIndex = 13
        Me.lblSubTitle.Text = "Locate a user quickly and easily"
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Window
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(8, 14)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(248, 24)
        Me.lblTitle.TabIndex = 12
        Me.lblTitle.Text = "User Selector"
        '
        'UltraPictureBox2
        '
        Me.UltraPictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraPictureBox2.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox2.BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.UltraPictureBox2.Image = CType(resources.GetObject("UltraPictureBox2.Image"), Object)
        Me.UltraPictureBox2.Location = New System.Drawing.Point(256, 8)
        Me.UltraPictureBox2.Name = "UltraPictureBox2"
        Me.UltraPictureBox2.Size = New System.Drawing.Size(64, 56)
        Me.UltraPictureBox2.TabIndex = 11
        '
        'UltraPictureBox1
        '
        Me.UltraPictureBox1.BackColor = System.Drawing.SystemColors.Window
        Me.UltraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox1.BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.UltraPictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraPictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.UltraPictureBox1.Name = "UltraPictureBox1"
        Me.UltraPictureBox1.Size = New System.Drawing.Size(328, 72)
        Me.UltraPictureBox1.TabIndex = 10
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.ButtonStyle = CType(11, Infragistics.Win.UIElementButtonStyle)
        Me.cmdOk.Location = New System.Drawing.Point(168, 328)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(72, 24)
        Me.cmdOk.TabIndex = 9
        Me.cmdOk.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.ButtonStyle = CType(11, Infragistics.Win.UIElementButtonStyle)
        Me.cmdCancel.Location = New System.Drawing.Point(248, 328)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdRevert
        '
        Me.cmdRevert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdRevert.ButtonStyle = CType(11, Infragistics.Win.UIElementButtonStyle)
        Me.cmdRevert.Location = New System.Drawing.Point(8, 328)
        Me.cmdRevert.Name = "cmdRevert"
        Me.cmdRevert.Size = New System.Drawing.Size(72, 24)
        Me.cmdRevert.TabIndex = 15
        Me.cmdRevert.Text = "Revert"
        '
        'grpName
        '
        Me.grpName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grpName.BackColor = System.Drawing.Color.Transparent
        Me.grpName.BorderStyle = CType(4, Infragistics.Win.Misc.GroupBoxBorderStyle)
        Me.grpName.Controls.Add(Me.lsvNames)
        Me.grpName.Controls.Add(Me.cboTypes)
        Me.grpName.Controls.Add(Me.picNames)
        Me.grpName.Location = New System.Drawing.Point(0, 144)
        Me.grpName.Name = "grpName"
        Me.grpName.Size = New System.Drawing.Size(328, 152)
        Me.grpName.SupportThemes = False
        Me.grpName.TabIndex = 81
        Me.grpName.Text = "Search by Name"
        '
        'lsvNames
        '
        Me.lsvNames.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lsvNames.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lsvNames.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsvNames.FullRowSelect = True
        Me.lsvNames.GridLines = True
        Me.lsvNames.Location = New System.Drawing.Point(8, 61)
        Me.lsvNames.Name = "lsvNames"
        Me.lsvNames.Size = New System.Drawing.Size(312, 83)
        Me.lsvNames.TabIndex = 76
        Me.lsvNames.View = System.Windows.Forms.View.Details
        '
        'cboTypes
        '
        Me.cboTypes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cboTypes.BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle)
        Appearance3.Image = CType(resources.GetObject("Appearance3.Image"), Object)
        EditorButton1.Appearance = Appearance3
        EditorButton1.Key = "Find"
        EditorButton1.Text = ""
        Me.cboTypes.ButtonsRight.Add(EditorButton1)
        Me.cboTypes.ButtonStyle = CType(8, Infragistics.Win.UIElementButtonStyle)
        Me.cboTypes.HasMRUList = True
        Me.cboTypes.Location = New System.Drawing.Point(6, 27)
        Me.cboTypes.Name = "cboTypes"
        Me.cboTypes.NullText = "enter a name and press find -->"
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboTypes.NullTextAppearance = Appearance4
        Me.cboTypes.Size = New System.Drawing.Size(316, 21)
        Me.cboTypes.TabIndex = 75
        '
        'picNames
        '
        Me.picNames.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.picNames.BorderShadowColor = System.Drawing.Color.Empty
        Me.picNames.BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.picNames.Location = New System.Drawing.Point(6, 59)
        Me.picNames.Name = "picNames"
        Me.picNames.Size = New System.Drawing.Size(316, 87)
        Me.picNames.TabIndex = 73
        '
        'grpEmail
        '
        Me.grpEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grpEmail.BackColor = System.Drawing.Color.Transparent
        Me.grpEmail.BorderStyle = CType(4, Infragistics.Win.Misc.GroupBoxBorderStyle)
        Me.grpEmail.Controls.Add(Me.cboSearch)
        Me.grpEmail.Location = New System.Drawing.Point(0, 80)
        Me.grpEmail.Name = "grpEmail"
        Me.grpEmail.Size = New System.Drawing.Size(328, 56)
        Me.grpEmail.SupportThemes = False
        Me.grpEmail.TabIndex = 82
        Me.grpEmail.Text = "Select by email"
        '
        'cboSearch
        '
        Me.cboSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cboSearch.AutoComplete = True
        Me.cboSearch.BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.cboSearch.ButtonStyle = CType(6, Infragistics.Win.UIElementButtonStyle)
        Me.cboSearch.Location = New System.Drawing.Point(6, 27)
        Me.cboSearch.Name = "cboSearch"
        Me.cboSearch.NullText = "select a email"
        Appearance5.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboSearch.NullTextAppearance = Appearance5
        Me.cboSearch.Size = New System.Drawing.Size(316, 21)
        Me.cboSearch.TabIndex = 71
        '
        'EditUser
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(328, 357)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpEmail)
        Me.Controls.Add(Me.grpName)
        Me.Controls.Add(Me.cmdRevert)
        Me.Controls.Add(Me.WizardTitle)
        Me.Controls.Add(Me.lblSubTitle)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.UltraPictureBox2)
        Me.Controls.Add(Me.UltraPictureBox1)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditUser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "User Selector"
        Me.TopMost = True
        CType(Me.WizardTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardTitle.ResumeLayout(False)
        CType(Me.grpName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpName.ResumeLayout(False)
        CType(Me.cboTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpEmail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpEmail.ResumeLayout(False)
        CType(Me.cboSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
