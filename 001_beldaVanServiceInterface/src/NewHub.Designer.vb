Partial Class NewHub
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents pageGeneral As System.Windows.Forms.TabPage
    Friend WithEvents cboServer As System.Windows.Forms.ComboBox
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents rdoWindows As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSpecific As System.Windows.Forms.RadioButton
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents cmdConnect As System.Windows.Forms.Button
    Friend WithEvents txtNewDatabase As System.Windows.Forms.TextBox
    Friend WithEvents rdoNbase As System.Windows.Forms.RadioButton
    Friend WithEvents cboExisting As System.Windows.Forms.ComboBox
    Friend WithEvents rdoEBase As System.Windows.Forms.RadioButton
    Friend WithEvents pnlDatabase As System.Windows.Forms.Panel
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents pageDirectory As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtHubDirectory As System.Windows.Forms.TextBox
    Friend WithEvents txtHubTitle As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocate As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.pageGeneral = New System.Windows.Forms.TabPage
        Me.pnlDatabase = New System.Windows.Forms.Panel
        Me.txtNewDatabase = New System.Windows.Forms.TextBox
        Me.rdoNbase = New System.Windows.Forms.RadioButton
        Me.cboExisting = New System.Windows.Forms.ComboBox
        Me.rdoEBase = New System.Windows.Forms.RadioButton
        Me.cmdConnect = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtUsername = New System.Windows.Forms.TextBox
        Me.rdoSpecific = New System.Windows.Forms.RadioButton
        Me.rdoWindows = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.cboServer = New System.Windows.Forms.ComboBox
        Me.pageDirectory = New System.Windows.Forms.TabPage
        Me.cmdLocate = New System.Windows.Forms.Button
        Me.txtHubDirectory = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtHubTitle = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label10 = New System.Windows.Forms.Label
        Me.tabMain.SuspendLayout()
        Me.pageGeneral.SuspendLayout()
        Me.pnlDatabase.SuspendLayout()
        Me.pageDirectory.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(184, 392)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(264, 392)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.pageGeneral)
        Me.tabMain.Controls.Add(Me.pageDirectory)
        Me.tabMain.Location = New System.Drawing.Point(8, 8)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(328, 376)
        Me.tabMain.TabIndex = 3
        '
        'pageGeneral
        '
        Me.pageGeneral.Controls.Add(Me.pnlDatabase)
        Me.pageGeneral.Controls.Add(Me.cmdConnect)
        Me.pageGeneral.Controls.Add(Me.Label6)
        Me.pageGeneral.Controls.Add(Me.Label5)
        Me.pageGeneral.Controls.Add(Me.Label4)
        Me.pageGeneral.Controls.Add(Me.txtPassword)
        Me.pageGeneral.Controls.Add(Me.txtUsername)
        Me.pageGeneral.Controls.Add(Me.rdoSpecific)
        Me.pageGeneral.Controls.Add(Me.rdoWindows)
        Me.pageGeneral.Controls.Add(Me.Label3)
        Me.pageGeneral.Controls.Add(Me.Label2)
        Me.pageGeneral.Controls.Add(Me.Label1)
        Me.pageGeneral.Controls.Add(Me.cmdRefresh)
        Me.pageGeneral.Controls.Add(Me.cboServer)
        Me.pageGeneral.Location = New System.Drawing.Point(4, 22)
        Me.pageGeneral.Name = "pageGeneral"
        Me.pageGeneral.Size = New System.Drawing.Size(320, 350)
        Me.pageGeneral.TabIndex = 0
        Me.pageGeneral.Text = "Datasource"
        '
        'pnlDatabase
        '
        Me.pnlDatabase.Controls.Add(Me.txtNewDatabase)
        Me.pnlDatabase.Controls.Add(Me.rdoNbase)
        Me.pnlDatabase.Controls.Add(Me.cboExisting)
        Me.pnlDatabase.Controls.Add(Me.rdoEBase)
        Me.pnlDatabase.Location = New System.Drawing.Point(32, 202)
        Me.pnlDatabase.Name = "pnlDatabase"
        Me.pnlDatabase.Size = New System.Drawing.Size(280, 112)
        Me.pnlDatabase.TabIndex = 17
        '
        'txtNewDatabase
        '
        Me.txtNewDatabase.Location = New System.Drawing.Point(16, 86)
        Me.txtNewDatabase.Name = "txtNewDatabase"
        Me.txtNewDatabase.Size = New System.Drawing.Size(264, 20)
        Me.txtNewDatabase.TabIndex = 18
        Me.txtNewDatabase.Text = ""
        '
        'rdoNbase
        '
        Me.rdoNbase.Location = New System.Drawing.Point(0, 62)
        Me.rdoNbase.Name = "rdoNbase"
        Me.rdoNbase.Size = New System.Drawing.Size(264, 16)
        Me.rdoNbase.TabIndex = 17
        Me.rdoNbase.Text = "Enter a database name to create:"
        '
        'cboExisting
        '
        Me.cboExisting.Location = New System.Drawing.Point(16, 30)
        Me.cboExisting.Name = "cboExisting"
        Me.cboExisting.Size = New System.Drawing.Size(264, 21)
        Me.cboExisting.TabIndex = 16
        '
        'rdoEBase
        '
        Me.rdoEBase.Checked = True
        Me.rdoEBase.Location = New System.Drawing.Point(0, 6)
        Me.rdoEBase.Name = "rdoEBase"
        Me.rdoEBase.Size = New System.Drawing.Size(264, 16)
        Me.rdoEBase.TabIndex = 15
        Me.rdoEBase.TabStop = True
        Me.rdoEBase.Text = "Select the database on the server:"
        '
        'cmdConnect
        '
        Me.cmdConnect.Location = New System.Drawing.Point(184, 320)
        Me.cmdConnect.Name = "cmdConnect"
        Me.cmdConnect.Size = New System.Drawing.Size(128, 24)
        Me.cmdConnect.TabIndex = 16
        Me.cmdConnect.Text = "Test Connection"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 208)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(8, 16)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "3."
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 180)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Password:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 156)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "User name:"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(72, 176)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(240, 20)
        Me.txtPassword.TabIndex = 8
        Me.txtPassword.Text = ""
        '
        'txtUsername
        '
        Me.txtUsername.Location = New System.Drawing.Point(72, 152)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(240, 20)
        Me.txtUsername.TabIndex = 7
        Me.txtUsername.Text = ""
        '
        'rdoSpecific
        '
        Me.rdoSpecific.Checked = True
        Me.rdoSpecific.Location = New System.Drawing.Point(32, 128)
        Me.rdoSpecific.Name = "rdoSpecific"
        Me.rdoSpecific.Size = New System.Drawing.Size(264, 16)
        Me.rdoSpecific.TabIndex = 6
        Me.rdoSpecific.TabStop = True
        Me.rdoSpecific.Text = "Use a specific user name and password:"
        '
        'rdoWindows
        '
        Me.rdoWindows.Location = New System.Drawing.Point(32, 104)
        Me.rdoWindows.Name = "rdoWindows"
        Me.rdoWindows.Size = New System.Drawing.Size(264, 16)
        Me.rdoWindows.TabIndex = 5
        Me.rdoWindows.Text = "Use Windows NT Integrated security"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(272, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "2. Enter information to log on to the server:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(288, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Specify the following to connect to  SQL Server data:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "1. Select or enter a server name:"
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Location = New System.Drawing.Point(256, 48)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(56, 21)
        Me.cmdRefresh.TabIndex = 1
        Me.cmdRefresh.Text = "Refresh"
        '
        'cboServer
        '
        Me.cboServer.Location = New System.Drawing.Point(32, 48)
        Me.cboServer.Name = "cboServer"
        Me.cboServer.Size = New System.Drawing.Size(224, 21)
        Me.cboServer.TabIndex = 0
        '
        'pageDirectory
        '
        Me.pageDirectory.Controls.Add(Me.Panel1)
        Me.pageDirectory.Controls.Add(Me.cmdLocate)
        Me.pageDirectory.Controls.Add(Me.txtHubDirectory)
        Me.pageDirectory.Controls.Add(Me.Label9)
        Me.pageDirectory.Controls.Add(Me.txtHubTitle)
        Me.pageDirectory.Controls.Add(Me.Label8)
        Me.pageDirectory.Controls.Add(Me.Label7)
        Me.pageDirectory.Location = New System.Drawing.Point(4, 22)
        Me.pageDirectory.Name = "pageDirectory"
        Me.pageDirectory.Size = New System.Drawing.Size(320, 350)
        Me.pageDirectory.TabIndex = 1
        Me.pageDirectory.Text = "Registration"
        '
        'cmdLocate
        '
        Me.cmdLocate.Location = New System.Drawing.Point(248, 96)
        Me.cmdLocate.Name = "cmdLocate"
        Me.cmdLocate.Size = New System.Drawing.Size(56, 21)
        Me.cmdLocate.TabIndex = 18
        Me.cmdLocate.Text = "Locate"
        '
        'txtHubDirectory
        '
        Me.txtHubDirectory.Location = New System.Drawing.Point(32, 96)
        Me.txtHubDirectory.Name = "txtHubDirectory"
        Me.txtHubDirectory.Size = New System.Drawing.Size(216, 20)
        Me.txtHubDirectory.TabIndex = 17
        Me.txtHubDirectory.Text = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(304, 16)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "2. Select a path for the hub (This is not the Web Directory):"
        '
        'txtHubTitle
        '
        Me.txtHubTitle.Location = New System.Drawing.Point(32, 48)
        Me.txtHubTitle.Name = "txtHubTitle"
        Me.txtHubTitle.Size = New System.Drawing.Size(272, 20)
        Me.txtHubTitle.TabIndex = 15
        Me.txtHubTitle.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 32)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(208, 16)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "1. Enter the title to describe the hub:"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(288, 16)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Specify the following to establish the hub::"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Info
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Location = New System.Drawing.Point(16, 128)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(288, 80)
        Me.Panel1.TabIndex = 19
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(272, 72)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "The hub directory above is not the location of the portal (a.k.a Website).  This " & _
        "is the location for files to be stored for all websites belonging to this Hub.  I" & _
        "f you are unsure what a Hub is.. please refer to the documentation."
        '
        'NewHub
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(344, 421)
        Me.ControlBox = False
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NewHub"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Hub Database Properties"
        Me.TopMost = True
        Me.tabMain.ResumeLayout(False)
        Me.pageGeneral.ResumeLayout(False)
        Me.pnlDatabase.ResumeLayout(False)
        Me.pageDirectory.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
