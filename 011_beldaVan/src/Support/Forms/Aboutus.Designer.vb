Namespace Support.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutUs
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    Friend WithEvents picBorder As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents picIcon As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AboutUs))
        Me.picBorder = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        Me.picIcon = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        Me.lblTitle = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'picBorder
        '
        Me.picBorder.BackColor = System.Drawing.SystemColors.Window
        Me.picBorder.BorderShadowColor = System.Drawing.Color.Empty
        Me.picBorder.BorderStyle = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.picBorder.Dock = System.Windows.Forms.DockStyle.Top
        Me.picBorder.Location = New System.Drawing.Point(0, 0)
        Me.picBorder.Name = "picBorder"
        Me.picBorder.Size = New System.Drawing.Size(426, 68)
        Me.picBorder.TabIndex = 5
        '
        'picIcon
        '
        Me.picIcon.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picIcon.AutoSize = True
        Me.picIcon.BorderShadowColor = System.Drawing.Color.Empty
        Me.picIcon.BorderStyle = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.picIcon.Image = CType(resources.GetObject("picIcon.Image"), Object)
        Me.picIcon.Location = New System.Drawing.Point(366, 8)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(52, 52)
        Me.picIcon.TabIndex = 6
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Window
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(8, 12)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(344, 24)
        Me.lblTitle.TabIndex = 7
        Me.lblTitle.Text = "beldaVan Portal Framework"
        '
        'lblVersion
        '
        Me.lblVersion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVersion.BackColor = System.Drawing.SystemColors.Window
        Me.lblVersion.Location = New System.Drawing.Point(16, 40)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(336, 16)
        Me.lblVersion.TabIndex = 8
        Me.lblVersion.Text = "Version"
        '
        'AboutUs
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(426, 311)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.picBorder)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutUs"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About beldaVan"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
