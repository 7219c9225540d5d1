Namespace Support.Wizards

Partial Class NewUser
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
    Friend WithEvents UltraPictureBox1 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents cmdOk As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents WizardTitle As Infragistics.Win.Misc.UltraExpandableGroupBox
    Friend WithEvents UltraExpandableGroupBoxPanel1 As Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
    Friend WithEvents UltraPictureBox2 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents lblSubTitle As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblTitle As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblScreen As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents cmdSend As Infragistics.Win.Misc.UltraButton
    Friend WithEvents dteJoin As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents chkApproved As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cboAccess As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents txtEmail As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtScreenName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtFullName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(NewUser))
        Dim CalendarCombo_DateButton1 As Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton = New Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton()
        Dim appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.UltraPictureBox1 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.cmdOk = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.WizardTitle = New Infragistics.Win.Misc.UltraExpandableGroupBox()
        Me.UltraExpandableGroupBoxPanel1 = New Infragistics.Win.Misc.UltraExpandableGroupBoxPanel()
        Me.UltraPictureBox2 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.lblSubTitle = New Infragistics.Win.Misc.UltraLabel()
        Me.lblTitle = New Infragistics.Win.Misc.UltraLabel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblScreen = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.cmdSend = New Infragistics.Win.Misc.UltraButton()
        Me.dteJoin = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.chkApproved = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cboAccess = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.txtEmail = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtScreenName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtFullName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        CType(Me.WizardTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardTitle.SuspendLayout()
        CType(Me.dteJoin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAccess, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtScreenName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFullName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraPictureBox1
        '
        Me.UltraPictureBox1.BackColor = System.Drawing.SystemColors.Window
        Me.UltraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox1.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.UltraPictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraPictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.UltraPictureBox1.Name = "UltraPictureBox1"
        Me.UltraPictureBox1.Size = New System.Drawing.Size(448, 72)
        Me.UltraPictureBox1.TabIndex = 10
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista
        Me.cmdOk.Location = New System.Drawing.Point(288, 264)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(72, 24)
        Me.cmdOk.TabIndex = 9
        Me.cmdOk.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista
        Me.cmdCancel.Location = New System.Drawing.Point(368, 264)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "Cancel"
        '
        'WizardTitle
        '
        Me.WizardTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        appearance1.ForeColor = System.Drawing.SystemColors.GrayText
        Me.WizardTitle.Appearance = appearance1
        Me.WizardTitle.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.Etched
        Me.WizardTitle.Controls.Add(Me.UltraExpandableGroupBoxPanel1)
        Me.WizardTitle.Expanded = False
        Me.WizardTitle.ExpandedSize = New System.Drawing.Size(432, 24)
        Me.WizardTitle.ExpansionIndicator = Infragistics.Win.Misc.GroupBoxExpansionIndicator.Top
        Me.WizardTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.WizardTitle.HeaderAppearance = appearance2
        Me.WizardTitle.Location = New System.Drawing.Point(8, 240)
        Me.WizardTitle.Name = "WizardTitle"
        Me.WizardTitle.ShowFocus = False
        Me.WizardTitle.Size = New System.Drawing.Size(432, 21)
        Me.WizardTitle.SupportThemes = False
        Me.WizardTitle.TabIndex = 14
        Me.WizardTitle.Text = "Wizard"
        '
        'UltraExpandableGroupBoxPanel1
        '
        Me.UltraExpandableGroupBoxPanel1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraExpandableGroupBoxPanel1.Name = "UltraExpandableGroupBoxPanel1"
        Me.UltraExpandableGroupBoxPanel1.Size = New System.Drawing.Size(203, 103)
        Me.UltraExpandableGroupBoxPanel1.TabIndex = 0
        Me.UltraExpandableGroupBoxPanel1.Visible = False
        '
        'UltraPictureBox2
        '
        Me.UltraPictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraPictureBox2.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox2.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.UltraPictureBox2.Image = CType(resources.GetObject("UltraPictureBox2.Image"), Object)
        Me.UltraPictureBox2.Location = New System.Drawing.Point(376, 8)
        Me.UltraPictureBox2.Name = "UltraPictureBox2"
        Me.UltraPictureBox2.Size = New System.Drawing.Size(64, 56)
        Me.UltraPictureBox2.TabIndex = 15
        '
        'lblSubTitle
        '
        Me.lblSubTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSubTitle.BackColor = System.Drawing.SystemColors.Window
        Me.lblSubTitle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubTitle.Location = New System.Drawing.Point(24, 40)
        Me.lblSubTitle.Name = "lblSubTitle"
        Me.lblSubTitle.Size = New System.Drawing.Size(336, 14)
        Me.lblSubTitle.TabIndex = 17
        Me.lblSubTitle.Text = "Quickly add a user by filling out the information below"
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Window
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(16, 16)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(344, 24)
        Me.lblTitle.TabIndex = 16
        Me.lblTitle.Text = "New User Wizard"
        '
        'Label4
        '
        Me.Label4.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label4.Location = New System.Drawing.Point(240, 176)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 21)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "Join Date:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label3.Location = New System.Drawing.Point(8, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 21)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "Access:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label2.Location = New System.Drawing.Point(8, 144)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 21)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "Email:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblScreen
        '
        Me.lblScreen.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblScreen.Location = New System.Drawing.Point(0, 112)
        Me.lblScreen.Name = "lblScreen"
        Me.lblScreen.Size = New System.Drawing.Size(80, 21)
        Me.lblScreen.TabIndex = 29
        Me.lblScreen.Text = "Screen Name:"
        Me.lblScreen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblName
        '
        Me.lblName.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblName.Location = New System.Drawing.Point(8, 80)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(72, 21)
        Me.lblName.TabIndex = 28
        Me.lblName.Text = "Full Name:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdSend
        '
        Me.cmdSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSend.Location = New System.Drawing.Point(320, 208)
        Me.cmdSend.Name = "cmdSend"
        Me.cmdSend.Size = New System.Drawing.Size(120, 24)
        Me.cmdSend.TabIndex = 27
        Me.cmdSend.Text = "Welcome Email"
        '
        'dteJoin
        '
        Me.dteJoin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dteJoin.BackColor = System.Drawing.SystemColors.Window
        CalendarCombo_DateButton1.Caption = "Today"
        Me.dteJoin.DateButtons.Add(CalendarCombo_DateButton1)
        Me.dteJoin.Location = New System.Drawing.Point(320, 176)
        Me.dteJoin.Name = "dteJoin"
        Me.dteJoin.NonAutoSizeHeight = 16
        Me.dteJoin.Size = New System.Drawing.Size(120, 21)
        Me.dteJoin.TabIndex = 26
        '
        'chkApproved
        '
        Me.chkApproved.Location = New System.Drawing.Point(80, 208)
        Me.chkApproved.Name = "chkApproved"
        Me.chkApproved.Size = New System.Drawing.Size(152, 16)
        Me.chkApproved.TabIndex = 25
        Me.chkApproved.Text = "Approved login by email"
        '
        'cboAccess
        '
        Me.cboAccess.Location = New System.Drawing.Point(88, 176)
        Me.cboAccess.Name = "cboAccess"
        Me.cboAccess.Size = New System.Drawing.Size(120, 21)
        Me.cboAccess.TabIndex = 24
        Me.cboAccess.Text = "Access Denied"
        '
        'txtEmail
        '
        Me.txtEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEmail.Location = New System.Drawing.Point(88, 144)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.NullText = "enter a valid email"
        appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtEmail.NullTextAppearance = appearance4
        Me.txtEmail.Size = New System.Drawing.Size(352, 21)
        Me.txtEmail.TabIndex = 23
        '
        'txtScreenName
        '
        Me.txtScreenName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtScreenName.Location = New System.Drawing.Point(88, 112)
        Me.txtScreenName.Name = "txtScreenName"
        Me.txtScreenName.NullText = "enter a screen name"
        appearance5.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtScreenName.NullTextAppearance = appearance5
        Me.txtScreenName.Size = New System.Drawing.Size(352, 21)
        Me.txtScreenName.TabIndex = 22
        '
        'txtFullName
        '
        Me.txtFullName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFullName.Location = New System.Drawing.Point(88, 80)
        Me.txtFullName.Name = "txtFullName"
        Me.txtFullName.NullText = "enter user's full name"
        appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtFullName.NullTextAppearance = appearance3
        Me.txtFullName.Size = New System.Drawing.Size(352, 21)
        Me.txtFullName.TabIndex = 21
        '
        'NewUser2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(448, 293)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblScreen)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.cmdSend)
        Me.Controls.Add(Me.dteJoin)
        Me.Controls.Add(Me.chkApproved)
        Me.Controls.Add(Me.cboAccess)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.txtScreenName)
        Me.Controls.Add(Me.txtFullName)
        Me.Controls.Add(Me.UltraPictureBox2)
        Me.Controls.Add(Me.lblSubTitle)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.UltraPictureBox1)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.WizardTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "NewUser2"
        Me.Text = "beldaVan Wizard"
        CType(Me.WizardTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardTitle.ResumeLayout(False)
        CType(Me.dteJoin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAccess, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtScreenName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFullName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

End Namespace
