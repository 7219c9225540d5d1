Option Explicit On 

Partial Class NewRole

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	Friend WithEvents tabMain As System.Windows.Forms.TabControl
	Friend WithEvents pageGeneral As System.Windows.Forms.TabPage
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents chkBlockAccess As System.Windows.Forms.CheckBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents cboPortal As System.Windows.Forms.ComboBox
	Friend WithEvents txtDescription As System.Windows.Forms.TextBox
	Friend WithEvents txtName As System.Windows.Forms.TextBox
	Friend WithEvents txtCode As System.Windows.Forms.TextBox

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.tabMain = New System.Windows.Forms.TabControl()
		Me.pageGeneral = New System.Windows.Forms.TabPage()
		Me.cboPortal = New System.Windows.Forms.ComboBox()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.txtDescription = New System.Windows.Forms.TextBox()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.chkBlockAccess = New System.Windows.Forms.CheckBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.txtName = New System.Windows.Forms.TextBox()
		Me.txtCode = New System.Windows.Forms.TextBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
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
		Me.tabMain.Size = New System.Drawing.Size(328, 288)
		Me.tabMain.TabIndex = 9
		Me.tabMain.TabStop = False
		'
		'pageGeneral
		'
		Me.pageGeneral.Controls.Add(Me.cboPortal)
		Me.pageGeneral.Controls.Add(Me.Label5)
		Me.pageGeneral.Controls.Add(Me.txtDescription)
		Me.pageGeneral.Controls.Add(Me.Label3)
		Me.pageGeneral.Controls.Add(Me.chkBlockAccess)
		Me.pageGeneral.Controls.Add(Me.Label4)
		Me.pageGeneral.Controls.Add(Me.txtName)
		Me.pageGeneral.Controls.Add(Me.txtCode)
		Me.pageGeneral.Controls.Add(Me.Label2)
		Me.pageGeneral.Controls.Add(Me.Label1)
		Me.pageGeneral.Location = New System.Drawing.Point(4, 22)
		Me.pageGeneral.Name = "pageGeneral"
		Me.pageGeneral.Size = New System.Drawing.Size(320, 262)
		Me.pageGeneral.TabIndex = 0
		Me.pageGeneral.Text = "General"
		'
		'cboPortal
		'
		Me.cboPortal.Location = New System.Drawing.Point(32, 200)
		Me.cboPortal.Name = "cboPortal"
		Me.cboPortal.Size = New System.Drawing.Size(280, 21)
		Me.cboPortal.TabIndex = 4
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(16, 180)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(272, 16)
		Me.Label5.TabIndex = 31
		Me.Label5.Text = "4. Select the applicable portal:"
		'
		'txtDescription
		'
		Me.txtDescription.Location = New System.Drawing.Point(32, 128)
		Me.txtDescription.Multiline = True
		Me.txtDescription.Name = "txtDescription"
		Me.txtDescription.Size = New System.Drawing.Size(280, 48)
		Me.txtDescription.TabIndex = 3
		Me.txtDescription.Text = ""
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(16, 112)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(272, 16)
		Me.Label3.TabIndex = 28
		Me.Label3.Text = "3. Enter description:"
		'
		'chkBlockAccess
		'
		Me.chkBlockAccess.Location = New System.Drawing.Point(32, 232)
		Me.chkBlockAccess.Name = "chkBlockAccess"
		Me.chkBlockAccess.Size = New System.Drawing.Size(128, 16)
		Me.chkBlockAccess.TabIndex = 5
		Me.chkBlockAccess.Text = "Block Access"
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(16, 72)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(272, 16)
		Me.Label4.TabIndex = 19
		Me.Label4.Text = "2. Enter the code (must be unique - 3 digit code):"
		'
		'txtName
		'
		Me.txtName.Location = New System.Drawing.Point(32, 48)
		Me.txtName.Name = "txtName"
		Me.txtName.Size = New System.Drawing.Size(280, 20)
		Me.txtName.TabIndex = 1
		Me.txtName.Text = ""
		'
		'txtCode
		'
		Me.txtCode.Location = New System.Drawing.Point(32, 88)
		Me.txtCode.MaxLength = 3
		Me.txtCode.Name = "txtCode"
		Me.txtCode.Size = New System.Drawing.Size(280, 20)
		Me.txtCode.TabIndex = 2
		Me.txtCode.Text = ""
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(8, 8)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(288, 16)
		Me.Label2.TabIndex = 3
		Me.Label2.Text = "Specify the following to establish a portal:"
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(16, 32)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(160, 16)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "1. Enter a role name:"
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(264, 304)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
		Me.cmdCancel.TabIndex = 7
		Me.cmdCancel.Text = "Cancel"
		'
		'cmdOK
		'
		Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.cmdOK.Location = New System.Drawing.Point(184, 304)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(72, 24)
		Me.cmdOK.TabIndex = 6
		Me.cmdOK.Text = "OK"
		'
		'NewRole
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(344, 333)
		Me.ControlBox = False
		Me.Controls.Add(Me.tabMain)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.Name = "NewRole"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Role Properties"
		Me.tabMain.ResumeLayout(False)
		Me.pageGeneral.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
