Partial Class NewTask
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents pageGeneral As System.Windows.Forms.TabPage
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents pageAssembly As System.Windows.Forms.TabPage
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents pageClass As System.Windows.Forms.TabPage
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cmdLocate As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtID As System.Windows.Forms.TextBox
    Friend WithEvents numSec As System.Windows.Forms.NumericUpDown
    Friend WithEvents numMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents numHour As System.Windows.Forms.NumericUpDown
    Friend WithEvents numDay As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtToken As System.Windows.Forms.TextBox
    Friend WithEvents txtCulture As System.Windows.Forms.TextBox
    Friend WithEvents txtVersion As System.Windows.Forms.TextBox
    Friend WithEvents txtAssembly As System.Windows.Forms.TextBox
    Friend WithEvents txtGUID As System.Windows.Forms.TextBox
    Friend WithEvents cboClass As System.Windows.Forms.ComboBox
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents chkIgnoreDB As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtTaskfile As System.Windows.Forms.TextBox
    Friend WithEvents cmdDiscovery As System.Windows.Forms.Button
    Friend WithEvents SmartStatusBar1 As Xceed.SmartUI.Controls.StatusBar.SmartStatusBar
    Friend WithEvents stpStatus As Xceed.SmartUI.Controls.StatusBar.SpringPanel
    Friend WithEvents pageDepend As System.Windows.Forms.TabPage
    Friend WithEvents lsvDepend As System.Windows.Forms.ListView

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.pageGeneral = New System.Windows.Forms.TabPage
        Me.cmdDiscovery = New System.Windows.Forms.Button
        Me.txtTaskfile = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.chkIgnoreDB = New System.Windows.Forms.CheckBox
        Me.txtID = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.numSec = New System.Windows.Forms.NumericUpDown
        Me.numMin = New System.Windows.Forms.NumericUpDown
        Me.numHour = New System.Windows.Forms.NumericUpDown
        Me.numDay = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pageAssembly = New System.Windows.Forms.TabPage
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtToken = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtCulture = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtVersion = New System.Windows.Forms.TextBox
        Me.txtAssembly = New System.Windows.Forms.TextBox
        Me.pageClass = New System.Windows.Forms.TabPage
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.txtGUID = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.cmdLocate = New System.Windows.Forms.Button
        Me.cboClass = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.cboType = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.pageDepend = New System.Windows.Forms.TabPage
        Me.lsvDepend = New System.Windows.Forms.ListView
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SmartStatusBar1 = New Xceed.SmartUI.Controls.StatusBar.SmartStatusBar(Me.components)
        Me.stpStatus = New Xceed.SmartUI.Controls.StatusBar.SpringPanel
        Me.tabMain.SuspendLayout()
        Me.pageGeneral.SuspendLayout()
        CType(Me.numSec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numHour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pageAssembly.SuspendLayout()
        Me.pageClass.SuspendLayout()
        Me.pageDepend.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.tabMain.Controls.Add(Me.pageGeneral)
        Me.tabMain.Controls.Add(Me.pageClass)
        Me.tabMain.Controls.Add(Me.pageAssembly)
        Me.tabMain.Controls.Add(Me.pageDepend)
        Me.tabMain.Location = New System.Drawing.Point(8, 8)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(322, 240)
        Me.tabMain.TabIndex = 10
        '
        'pageGeneral
        '
        Me.pageGeneral.Controls.Add(Me.cmdDiscovery)
        Me.pageGeneral.Controls.Add(Me.txtTaskfile)
        Me.pageGeneral.Controls.Add(Me.Label11)
        Me.pageGeneral.Controls.Add(Me.chkIgnoreDB)
        Me.pageGeneral.Controls.Add(Me.txtID)
        Me.pageGeneral.Controls.Add(Me.Label8)
        Me.pageGeneral.Controls.Add(Me.Label7)
        Me.pageGeneral.Controls.Add(Me.Label5)
        Me.pageGeneral.Controls.Add(Me.Label3)
        Me.pageGeneral.Controls.Add(Me.numSec)
        Me.pageGeneral.Controls.Add(Me.numMin)
        Me.pageGeneral.Controls.Add(Me.numHour)
        Me.pageGeneral.Controls.Add(Me.numDay)
        Me.pageGeneral.Controls.Add(Me.Label6)
        Me.pageGeneral.Controls.Add(Me.Label4)
        Me.pageGeneral.Controls.Add(Me.txtTitle)
        Me.pageGeneral.Controls.Add(Me.Label2)
        Me.pageGeneral.Controls.Add(Me.Label1)
        Me.pageGeneral.Location = New System.Drawing.Point(4, 22)
        Me.pageGeneral.Name = "pageGeneral"
        Me.pageGeneral.Size = New System.Drawing.Size(314, 214)
        Me.pageGeneral.TabIndex = 0
        Me.pageGeneral.Text = "General"
        '
        'cmdDiscovery
        '
        Me.cmdDiscovery.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdDiscovery.Location = New System.Drawing.Point(250, 168)
        Me.cmdDiscovery.Name = "cmdDiscovery"
        Me.cmdDiscovery.Size = New System.Drawing.Size(56, 20)
        Me.cmdDiscovery.TabIndex = 9
        Me.cmdDiscovery.Text = "Browse"
        '
        'txtTaskfile
        '
        Me.txtTaskfile.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtTaskfile.Location = New System.Drawing.Point(32, 168)
        Me.txtTaskfile.Name = "txtTaskfile"
        Me.txtTaskfile.Size = New System.Drawing.Size(218, 20)
        Me.txtTaskfile.TabIndex = 8
        Me.txtTaskfile.Text = ""
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(16, 152)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(176, 16)
        Me.Label11.TabIndex = 56
        Me.Label11.Text = "4. Select the file:"
        '
        'chkIgnoreDB
        '
        Me.chkIgnoreDB.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.chkIgnoreDB.Location = New System.Drawing.Point(186, 48)
        Me.chkIgnoreDB.Name = "chkIgnoreDB"
        Me.chkIgnoreDB.Size = New System.Drawing.Size(112, 16)
        Me.chkIgnoreDB.TabIndex = 2
        Me.chkIgnoreDB.Text = "Ignore Database"
        '
        'txtID
        '
        Me.txtID.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtID.Location = New System.Drawing.Point(32, 48)
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(114, 20)
        Me.txtID.TabIndex = 1
        Me.txtID.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 32)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 16)
        Me.Label8.TabIndex = 46
        Me.Label8.Text = "1. Enter a task identity:"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(224, 130)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(12, 16)
        Me.Label7.TabIndex = 45
        Me.Label7.Text = "S"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(160, 130)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(12, 16)
        Me.Label5.TabIndex = 44
        Me.Label5.Text = "M"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(96, 130)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(12, 16)
        Me.Label3.TabIndex = 43
        Me.Label3.Text = "H"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numSec
        '
        Me.numSec.Location = New System.Drawing.Point(240, 128)
        Me.numSec.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.numSec.Name = "numSec"
        Me.numSec.Size = New System.Drawing.Size(40, 20)
        Me.numSec.TabIndex = 7
        '
        'numMin
        '
        Me.numMin.Location = New System.Drawing.Point(176, 128)
        Me.numMin.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.numMin.Name = "numMin"
        Me.numMin.Size = New System.Drawing.Size(40, 20)
        Me.numMin.TabIndex = 6
        '
        'numHour
        '
        Me.numHour.Location = New System.Drawing.Point(112, 128)
        Me.numHour.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.numHour.Name = "numHour"
        Me.numHour.Size = New System.Drawing.Size(40, 20)
        Me.numHour.TabIndex = 5
        '
        'numDay
        '
        Me.numDay.Location = New System.Drawing.Point(48, 128)
        Me.numDay.Maximum = New Decimal(New Integer() {365, 0, 0, 0})
        Me.numDay.Name = "numDay"
        Me.numDay.Size = New System.Drawing.Size(40, 20)
        Me.numDay.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(32, 130)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(12, 16)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "D"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(288, 16)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "3. Enter the interval (the frequency the task is executed):"
        '
        'txtTitle
        '
        Me.txtTitle.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtTitle.Location = New System.Drawing.Point(32, 88)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(266, 20)
        Me.txtTitle.TabIndex = 3
        Me.txtTitle.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(288, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Specify the following to establish a task:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "2. Enter a task title:"
        '
        'pageAssembly
        '
        Me.pageAssembly.Controls.Add(Me.Label15)
        Me.pageAssembly.Controls.Add(Me.txtToken)
        Me.pageAssembly.Controls.Add(Me.Label13)
        Me.pageAssembly.Controls.Add(Me.txtCulture)
        Me.pageAssembly.Controls.Add(Me.Label12)
        Me.pageAssembly.Controls.Add(Me.Label10)
        Me.pageAssembly.Controls.Add(Me.Label9)
        Me.pageAssembly.Controls.Add(Me.txtVersion)
        Me.pageAssembly.Controls.Add(Me.txtAssembly)
        Me.pageAssembly.Location = New System.Drawing.Point(4, 22)
        Me.pageAssembly.Name = "pageAssembly"
        Me.pageAssembly.Size = New System.Drawing.Size(314, 214)
        Me.pageAssembly.TabIndex = 1
        Me.pageAssembly.Text = "Assembly"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(16, 72)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(208, 16)
        Me.Label15.TabIndex = 54
        Me.Label15.Text = "2. Enter the Assembly Version:"
        '
        'txtToken
        '
        Me.txtToken.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtToken.Location = New System.Drawing.Point(32, 168)
        Me.txtToken.Name = "txtToken"
        Me.txtToken.Size = New System.Drawing.Size(274, 20)
        Me.txtToken.TabIndex = 14
        Me.txtToken.Text = ""
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(16, 152)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(160, 16)
        Me.Label13.TabIndex = 51
        Me.Label13.Text = "4. Enter the Public Key Token:"
        '
        'txtCulture
        '
        Me.txtCulture.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtCulture.Location = New System.Drawing.Point(32, 128)
        Me.txtCulture.Name = "txtCulture"
        Me.txtCulture.Size = New System.Drawing.Size(274, 20)
        Me.txtCulture.TabIndex = 13
        Me.txtCulture.Text = ""
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(16, 112)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(160, 16)
        Me.Label12.TabIndex = 49
        Me.Label12.Text = "3. Enter the Assembly Culture:"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(16, 32)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(152, 16)
        Me.Label10.TabIndex = 47
        Me.Label10.Text = "1. Enter an Assembly Name:"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(288, 16)
        Me.Label9.TabIndex = 35
        Me.Label9.Text = "Specify the following to define the assembly"
        '
        'txtVersion
        '
        Me.txtVersion.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtVersion.Location = New System.Drawing.Point(32, 88)
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.Size = New System.Drawing.Size(274, 20)
        Me.txtVersion.TabIndex = 12
        Me.txtVersion.Text = ""
        '
        'txtAssembly
        '
        Me.txtAssembly.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtAssembly.Location = New System.Drawing.Point(32, 48)
        Me.txtAssembly.Name = "txtAssembly"
        Me.txtAssembly.Size = New System.Drawing.Size(274, 20)
        Me.txtAssembly.TabIndex = 11
        Me.txtAssembly.Text = ""
        '
        'pageClass
        '
        Me.pageClass.Controls.Add(Me.txtDescription)
        Me.pageClass.Controls.Add(Me.txtGUID)
        Me.pageClass.Controls.Add(Me.Label14)
        Me.pageClass.Controls.Add(Me.cmdLocate)
        Me.pageClass.Controls.Add(Me.cboClass)
        Me.pageClass.Controls.Add(Me.Label18)
        Me.pageClass.Controls.Add(Me.cboType)
        Me.pageClass.Controls.Add(Me.Label16)
        Me.pageClass.Controls.Add(Me.Label17)
        Me.pageClass.Location = New System.Drawing.Point(4, 22)
        Me.pageClass.Name = "pageClass"
        Me.pageClass.Size = New System.Drawing.Size(314, 214)
        Me.pageClass.TabIndex = 2
        Me.pageClass.Text = "Class"
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtDescription.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtDescription.Location = New System.Drawing.Point(24, 72)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.Size = New System.Drawing.Size(282, 64)
        Me.txtDescription.TabIndex = 59
        Me.txtDescription.Text = ""
        '
        'txtGUID
        '
        Me.txtGUID.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtGUID.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtGUID.Location = New System.Drawing.Point(88, 184)
        Me.txtGUID.Name = "txtGUID"
        Me.txtGUID.Size = New System.Drawing.Size(218, 20)
        Me.txtGUID.TabIndex = 58
        Me.txtGUID.Text = ""
        '
        'Label14
        '
        Me.Label14.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.Label14.Location = New System.Drawing.Point(22, 189)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 16)
        Me.Label14.TabIndex = 57
        Me.Label14.Text = "Task GUID:"
        '
        'cmdLocate
        '
        Me.cmdLocate.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdLocate.Location = New System.Drawing.Point(234, 160)
        Me.cmdLocate.Name = "cmdLocate"
        Me.cmdLocate.Size = New System.Drawing.Size(72, 21)
        Me.cmdLocate.TabIndex = 17
        Me.cmdLocate.Text = "Refresh"
        '
        'cboClass
        '
        Me.cboClass.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.cboClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClass.Location = New System.Drawing.Point(24, 48)
        Me.cboClass.Name = "cboClass"
        Me.cboClass.Size = New System.Drawing.Size(282, 21)
        Me.cboClass.TabIndex = 15
        '
        'Label18
        '
        Me.Label18.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.Label18.Location = New System.Drawing.Point(16, 144)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(160, 16)
        Me.Label18.TabIndex = 54
        Me.Label18.Text = "2. Select a type:"
        '
        'cboType
        '
        Me.cboType.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.Location = New System.Drawing.Point(24, 160)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(202, 21)
        Me.cboType.TabIndex = 16
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(16, 32)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(152, 16)
        Me.Label16.TabIndex = 51
        Me.Label16.Text = "1. Select a class:"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(8, 8)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(288, 16)
        Me.Label17.TabIndex = 50
        Me.Label17.Text = "Specify the following to select an operation"
        '
        'pageDepend
        '
        Me.pageDepend.Controls.Add(Me.lsvDepend)
        Me.pageDepend.Location = New System.Drawing.Point(4, 22)
        Me.pageDepend.Name = "pageDepend"
        Me.pageDepend.Size = New System.Drawing.Size(314, 214)
        Me.pageDepend.TabIndex = 3
        Me.pageDepend.Text = "Dependency"
        '
        'lsvDepend
        '
        Me.lsvDepend.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvDepend.Location = New System.Drawing.Point(0, 0)
        Me.lsvDepend.Name = "lsvDepend"
        Me.lsvDepend.Size = New System.Drawing.Size(314, 214)
        Me.lsvDepend.TabIndex = 0
        Me.lsvDepend.View = System.Windows.Forms.View.Details
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(258, 254)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 19
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(178, 254)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 18
        Me.cmdOK.Text = "OK"
        '
        'SmartStatusBar1
        '
        Me.SmartStatusBar1.Items.AddRange(New Object() {Me.stpStatus})
        Me.SmartStatusBar1.Location = New System.Drawing.Point(0, 283)
        Me.SmartStatusBar1.Name = "SmartStatusBar1"
        Me.SmartStatusBar1.Size = New System.Drawing.Size(338, 23)
        Me.SmartStatusBar1.TabIndex = 20
        Me.SmartStatusBar1.Text = "SmartStatusBar1"
        '
        'NewTask
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(338, 306)
        Me.ControlBox = False
        Me.Controls.Add(Me.SmartStatusBar1)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Name = "NewTask"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Task Properties"
        Me.tabMain.ResumeLayout(False)
        Me.pageGeneral.ResumeLayout(False)
        CType(Me.numSec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numHour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pageAssembly.ResumeLayout(False)
        Me.pageClass.ResumeLayout(False)
        Me.pageDepend.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
