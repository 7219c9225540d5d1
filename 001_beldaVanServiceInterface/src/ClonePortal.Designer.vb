Partial Class ClonePortal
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

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoDeep As System.Windows.Forms.RadioButton
    Friend WithEvents rdoShallow As System.Windows.Forms.RadioButton
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cboPortals As System.Windows.Forms.ComboBox
    Friend WithEvents chkPages As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdOk = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoDeep = New System.Windows.Forms.RadioButton
        Me.rdoShallow = New System.Windows.Forms.RadioButton
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cboPortals = New System.Windows.Forms.ComboBox
        Me.chkPages = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(104, 136)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(56, 23)
        Me.cmdOk.TabIndex = 3
        Me.cmdOk.Text = "Ok"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoDeep)
        Me.GroupBox1.Controls.Add(Me.rdoShallow)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 32)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(152, 72)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        '
        'rdoDeep
        '
        Me.rdoDeep.Location = New System.Drawing.Point(16, 40)
        Me.rdoDeep.Name = "rdoDeep"
        Me.rdoDeep.TabIndex = 5
        Me.rdoDeep.Text = "Deep Clone"
        '
        'rdoShallow
        '
        Me.rdoShallow.Checked = True
        Me.rdoShallow.Location = New System.Drawing.Point(16, 16)
        Me.rdoShallow.Name = "rdoShallow"
        Me.rdoShallow.TabIndex = 4
        Me.rdoShallow.TabStop = True
        Me.rdoShallow.Text = "Shallow Clone"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(40, 136)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(56, 23)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        '
        'cboPortals
        '
        Me.cboPortals.Location = New System.Drawing.Point(8, 8)
        Me.cboPortals.Name = "cboPortals"
        Me.cboPortals.Size = New System.Drawing.Size(152, 21)
        Me.cboPortals.TabIndex = 6
        '
        'chkPages
        '
        Me.chkPages.Location = New System.Drawing.Point(8, 112)
        Me.chkPages.Name = "chkPages"
        Me.chkPages.Size = New System.Drawing.Size(152, 16)
        Me.chkPages.TabIndex = 7
        Me.chkPages.Text = "Remove exisitng data?"
        '
        'ClonePortal
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(170, 170)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkPages)
        Me.Controls.Add(Me.cboPortals)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "ClonePortal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Clone Portal"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
