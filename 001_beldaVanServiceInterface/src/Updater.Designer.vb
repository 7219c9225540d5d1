Partial Class Updater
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents picIcon As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents picBorder As Infragistics.Win.UltraWinEditors.UltraPictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Updater))
        Me.lblVersion = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.picIcon = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        Me.picBorder = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        Me.SuspendLayout()
        '
        'lblVersion
        '
        Me.lblVersion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVersion.BackColor = System.Drawing.SystemColors.Window
        Me.lblVersion.Location = New System.Drawing.Point(16, 40)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(293, 16)
        Me.lblVersion.TabIndex = 12
        Me.lblVersion.Text = "Version"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.SystemColors.Window
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(301, 24)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "beldaVan Admin Client"
        '
        'picIcon
        '
        Me.picIcon.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picIcon.AutoSize = True
        Me.picIcon.BorderShadowColor = System.Drawing.Color.Empty
        Me.picIcon.BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.picIcon.Image = CType(resources.GetObject("picIcon.Image"), Object)
        Me.picIcon.Location = New System.Drawing.Point(316, 8)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(52, 52)
        Me.picIcon.TabIndex = 10
        '
        'picBorder
        '
        Me.picBorder.BackColor = System.Drawing.SystemColors.Window
        Me.picBorder.BorderShadowColor = System.Drawing.Color.Empty
        Me.picBorder.BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.picBorder.Dock = System.Windows.Forms.DockStyle.Top
        Me.picBorder.Location = New System.Drawing.Point(0, 0)
        Me.picBorder.Name = "picBorder"
        Me.picBorder.Size = New System.Drawing.Size(376, 68)
        Me.picBorder.TabIndex = 9
        '
        'Updater
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(376, 253)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.picBorder)
        Me.Name = "Updater"
        Me.Text = "Updater"
        Me.ResumeLayout(False)

    End Sub

End Class
