Partial Class NewMenu
    Inherits System.Windows.Forms.Form
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents pageGeneral As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtUserDataString As System.Windows.Forms.TextBox
    Friend WithEvents txtURLMenu As System.Windows.Forms.TextBox
    Friend WithEvents txtImgMenu As System.Windows.Forms.TextBox
    Friend WithEvents cboGroups As System.Windows.Forms.ComboBox
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.pageGeneral = New System.Windows.Forms.TabPage
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtUserDataString = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtURLMenu = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtImgMenu = New System.Windows.Forms.TextBox
        Me.cboGroups = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.tabMain.SuspendLayout()
        Me.pageGeneral.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.pageGeneral)
        Me.tabMain.Location = New System.Drawing.Point(8, 8)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(328, 376)
        Me.tabMain.TabIndex = 12
        Me.tabMain.TabStop = False
        '
        'pageGeneral
        '
        Me.pageGeneral.Controls.Add(Me.Label8)
        Me.pageGeneral.Controls.Add(Me.txtUserDataString)
        Me.pageGeneral.Controls.Add(Me.Label7)
        Me.pageGeneral.Controls.Add(Me.txtURLMenu)
        Me.pageGeneral.Controls.Add(Me.Label6)
        Me.pageGeneral.Controls.Add(Me.txtImgMenu)
        Me.pageGeneral.Controls.Add(Me.cboGroups)
        Me.pageGeneral.Controls.Add(Me.Label5)
        Me.pageGeneral.Controls.Add(Me.txtDescription)
        Me.pageGeneral.Controls.Add(Me.Label3)
        Me.pageGeneral.Controls.Add(Me.Label4)
        Me.pageGeneral.Controls.Add(Me.txtTitle)
        Me.pageGeneral.Controls.Add(Me.txtName)
        Me.pageGeneral.Controls.Add(Me.Label2)
        Me.pageGeneral.Controls.Add(Me.Label1)
        Me.pageGeneral.Location = New System.Drawing.Point(4, 22)
        Me.pageGeneral.Name = "pageGeneral"
        Me.pageGeneral.Size = New System.Drawing.Size(320, 350)
        Me.pageGeneral.TabIndex = 0
        Me.pageGeneral.Text = "General"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 232)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(272, 16)
        Me.Label8.TabIndex = 37
        Me.Label8.Text = "6. Enter the any User Data:"
        '
        'txtUserDataString
        '
        Me.txtUserDataString.Location = New System.Drawing.Point(32, 248)
        Me.txtUserDataString.MaxLength = 50
        Me.txtUserDataString.Name = "txtUserDataString"
        Me.txtUserDataString.Size = New System.Drawing.Size(280, 20)
        Me.txtUserDataString.TabIndex = 36
        Me.txtUserDataString.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 192)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(272, 16)
        Me.Label7.TabIndex = 35
        Me.Label7.Text = "5. Enter the url for the menu item:"
        '
        'txtURLMenu
        '
        Me.txtURLMenu.Location = New System.Drawing.Point(32, 208)
        Me.txtURLMenu.MaxLength = 400
        Me.txtURLMenu.Name = "txtURLMenu"
        Me.txtURLMenu.Size = New System.Drawing.Size(280, 20)
        Me.txtURLMenu.TabIndex = 34
        Me.txtURLMenu.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(272, 16)
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "4. Enter the image name for the menu item:"
        '
        'txtImgMenu
        '
        Me.txtImgMenu.Location = New System.Drawing.Point(32, 168)
        Me.txtImgMenu.MaxLength = 400
        Me.txtImgMenu.Name = "txtImgMenu"
        Me.txtImgMenu.Size = New System.Drawing.Size(280, 20)
        Me.txtImgMenu.TabIndex = 32
        Me.txtImgMenu.Text = ""
        '
        'cboGroups
        '
        Me.cboGroups.Location = New System.Drawing.Point(32, 128)
        Me.cboGroups.Name = "cboGroups"
        Me.cboGroups.Size = New System.Drawing.Size(280, 21)
        Me.cboGroups.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 112)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(272, 16)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "3. Select a group or type a new one:"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(32, 288)
        Me.txtDescription.MaxLength = 400
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(280, 48)
        Me.txtDescription.TabIndex = 3
        Me.txtDescription.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 272)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(272, 16)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "7. Enter description:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(272, 16)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "2. Enter the menu name:"
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(32, 48)
        Me.txtTitle.MaxLength = 150
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(280, 20)
        Me.txtTitle.TabIndex = 1
        Me.txtTitle.Text = ""
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(32, 88)
        Me.txtName.MaxLength = 50
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(280, 20)
        Me.txtName.TabIndex = 2
        Me.txtName.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(288, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Specify the following to establish a menu item:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "1. Enter a menu item Title:"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(264, 392)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 11
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(184, 392)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 10
        Me.cmdOK.Text = "OK"
        '
        'NewMenu
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(344, 421)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "NewMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Menu Dialog"
        Me.tabMain.ResumeLayout(False)
        Me.pageGeneral.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
