Partial Public Class NewUser
    Inherits System.Windows.Forms.Form

    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents pageGeneral As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cboPortal As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents chkApproved As System.Windows.Forms.CheckBox
    Friend WithEvents txtFullname As System.Windows.Forms.TextBox
    Friend WithEvents txtScreenname As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pageAdmin As System.Windows.Forms.TabPage
    Friend WithEvents cboModule As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblUserAccess As System.Windows.Forms.Label
    Friend WithEvents numAccess As System.Windows.Forms.NumericUpDown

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
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.pageGeneral = New System.Windows.Forms.TabPage
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboPortal = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkApproved = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtFullname = New System.Windows.Forms.TextBox
        Me.txtScreenname = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pageAdmin = New System.Windows.Forms.TabPage
        Me.Label9 = New System.Windows.Forms.Label
        Me.cboModule = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.numAccess = New System.Windows.Forms.NumericUpDown
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblUserAccess = New System.Windows.Forms.Label
        Me.tabMain.SuspendLayout()
        Me.pageGeneral.SuspendLayout()
        Me.pageAdmin.SuspendLayout()
        CType(Me.numAccess, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.pageGeneral)
        Me.tabMain.Controls.Add(Me.pageAdmin)
        Me.tabMain.Location = New System.Drawing.Point(8, 8)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(328, 288)
        Me.tabMain.TabIndex = 12
        Me.tabMain.TabStop = False
        '
        'pageGeneral
        '
        Me.pageGeneral.Controls.Add(Me.txtPassword)
        Me.pageGeneral.Controls.Add(Me.Label6)
        Me.pageGeneral.Controls.Add(Me.cboPortal)
        Me.pageGeneral.Controls.Add(Me.Label5)
        Me.pageGeneral.Controls.Add(Me.txtEmail)
        Me.pageGeneral.Controls.Add(Me.Label3)
        Me.pageGeneral.Controls.Add(Me.chkApproved)
        Me.pageGeneral.Controls.Add(Me.Label4)
        Me.pageGeneral.Controls.Add(Me.txtFullname)
        Me.pageGeneral.Controls.Add(Me.txtScreenname)
        Me.pageGeneral.Controls.Add(Me.Label2)
        Me.pageGeneral.Controls.Add(Me.Label1)
        Me.pageGeneral.Location = New System.Drawing.Point(4, 22)
        Me.pageGeneral.Name = "pageGeneral"
        Me.pageGeneral.Size = New System.Drawing.Size(320, 262)
        Me.pageGeneral.TabIndex = 0
        Me.pageGeneral.Text = "General"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(32, 168)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(280, 20)
        Me.txtPassword.TabIndex = 4
        Me.txtPassword.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(272, 16)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = "4. Enter the password:"
        '
        'cboPortal
        '
        Me.cboPortal.Location = New System.Drawing.Point(32, 212)
        Me.cboPortal.Name = "cboPortal"
        Me.cboPortal.Size = New System.Drawing.Size(280, 21)
        Me.cboPortal.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 196)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(272, 16)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "5. Select the applicable portal:"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(32, 128)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(280, 20)
        Me.txtEmail.TabIndex = 3
        Me.txtEmail.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(272, 16)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "3. Enter the email address:"
        '
        'chkApproved
        '
        Me.chkApproved.Location = New System.Drawing.Point(32, 240)
        Me.chkApproved.Name = "chkApproved"
        Me.chkApproved.Size = New System.Drawing.Size(128, 16)
        Me.chkApproved.TabIndex = 6
        Me.chkApproved.Text = "Profile Approved"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(272, 16)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "2. Enter a screen name:"
        '
        'txtFullname
        '
        Me.txtFullname.Location = New System.Drawing.Point(32, 48)
        Me.txtFullname.Name = "txtFullname"
        Me.txtFullname.Size = New System.Drawing.Size(280, 20)
        Me.txtFullname.TabIndex = 1
        Me.txtFullname.Text = ""
        '
        'txtScreenname
        '
        Me.txtScreenname.Location = New System.Drawing.Point(32, 88)
        Me.txtScreenname.Name = "txtScreenname"
        Me.txtScreenname.Size = New System.Drawing.Size(280, 20)
        Me.txtScreenname.TabIndex = 2
        Me.txtScreenname.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(288, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Specify the following to create a user:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "1. Enter a full name:"
        '
        'pageAdmin
        '
        Me.pageAdmin.Controls.Add(Me.GroupBox1)
        Me.pageAdmin.Controls.Add(Me.numAccess)
        Me.pageAdmin.Controls.Add(Me.Label9)
        Me.pageAdmin.Controls.Add(Me.cboModule)
        Me.pageAdmin.Controls.Add(Me.Label7)
        Me.pageAdmin.Controls.Add(Me.Label8)
        Me.pageAdmin.Location = New System.Drawing.Point(4, 22)
        Me.pageAdmin.Name = "pageAdmin"
        Me.pageAdmin.Size = New System.Drawing.Size(320, 262)
        Me.pageAdmin.TabIndex = 1
        Me.pageAdmin.Text = "Administration"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 72)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(160, 16)
        Me.Label9.TabIndex = 38
        Me.Label9.Text = "2. Enter a user access control"
        '
        'cboModule
        '
        Me.cboModule.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboModule.Location = New System.Drawing.Point(32, 48)
        Me.cboModule.Name = "cboModule"
        Me.cboModule.Size = New System.Drawing.Size(280, 21)
        Me.cboModule.TabIndex = 35
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(272, 16)
        Me.Label7.TabIndex = 36
        Me.Label7.Text = "1. Select module view permissions:"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(288, 16)
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "Specify the following for an administration:"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(264, 304)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(184, 304)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "OK"
        '
        'numAccess
        '
        Me.numAccess.Location = New System.Drawing.Point(32, 88)
        Me.numAccess.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numAccess.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.numAccess.Name = "numAccess"
        Me.numAccess.Size = New System.Drawing.Size(48, 20)
        Me.numAccess.TabIndex = 39
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblUserAccess)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 128)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(280, 120)
        Me.GroupBox1.TabIndex = 40
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "About User Access Control"
        '
        'lblUserAccess
        '
        Me.lblUserAccess.Location = New System.Drawing.Point(16, 24)
        Me.lblUserAccess.Name = "lblUserAccess"
        Me.lblUserAccess.Size = New System.Drawing.Size(248, 80)
        Me.lblUserAccess.TabIndex = 0
        '
        'NewUser
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(344, 338)
        Me.ControlBox = False
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "NewUser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "User Properties"
        Me.tabMain.ResumeLayout(False)
        Me.pageGeneral.ResumeLayout(False)
        Me.pageAdmin.ResumeLayout(False)
        CType(Me.numAccess, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
