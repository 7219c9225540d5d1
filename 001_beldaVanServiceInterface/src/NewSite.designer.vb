Option Explicit On 
Option Strict On

Partial Class NewSite
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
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

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.tabMain = New System.Windows.Forms.TabControl
    Me.pageGeneral = New System.Windows.Forms.TabPage
    Me.Label10 = New System.Windows.Forms.Label
    Me.txtPort = New System.Windows.Forms.TextBox
    Me.cboPortal = New System.Windows.Forms.ComboBox
    Me.Label9 = New System.Windows.Forms.Label
    Me.Label8 = New System.Windows.Forms.Label
    Me.cboHubs = New System.Windows.Forms.ComboBox
    Me.Label7 = New System.Windows.Forms.Label
    Me.Label6 = New System.Windows.Forms.Label
    Me.txtSecure = New System.Windows.Forms.TextBox
    Me.txtURL = New System.Windows.Forms.TextBox
    Me.Label3 = New System.Windows.Forms.Label
    Me.Label5 = New System.Windows.Forms.Label
    Me.chkRedirect = New System.Windows.Forms.CheckBox
    Me.Label4 = New System.Windows.Forms.Label
    Me.txtIncoming = New System.Windows.Forms.TextBox
    Me.txtCustom = New System.Windows.Forms.TextBox
    Me.Label2 = New System.Windows.Forms.Label
    Me.Label1 = New System.Windows.Forms.Label
    Me.cmdCancel = New System.Windows.Forms.Button
    Me.cmdOK = New System.Windows.Forms.Button
    Me.chkMobile = New System.Windows.Forms.CheckBox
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
    Me.tabMain.Size = New System.Drawing.Size(328, 312)
    Me.tabMain.TabIndex = 9
    '
    'pageGeneral
    '
    Me.pageGeneral.Controls.Add(Me.chkMobile)
    Me.pageGeneral.Controls.Add(Me.Label10)
    Me.pageGeneral.Controls.Add(Me.txtPort)
    Me.pageGeneral.Controls.Add(Me.cboPortal)
    Me.pageGeneral.Controls.Add(Me.Label9)
    Me.pageGeneral.Controls.Add(Me.Label8)
    Me.pageGeneral.Controls.Add(Me.cboHubs)
    Me.pageGeneral.Controls.Add(Me.Label7)
    Me.pageGeneral.Controls.Add(Me.Label6)
    Me.pageGeneral.Controls.Add(Me.txtSecure)
    Me.pageGeneral.Controls.Add(Me.txtURL)
    Me.pageGeneral.Controls.Add(Me.Label3)
    Me.pageGeneral.Controls.Add(Me.Label5)
    Me.pageGeneral.Controls.Add(Me.chkRedirect)
    Me.pageGeneral.Controls.Add(Me.Label4)
    Me.pageGeneral.Controls.Add(Me.txtIncoming)
    Me.pageGeneral.Controls.Add(Me.txtCustom)
    Me.pageGeneral.Controls.Add(Me.Label2)
    Me.pageGeneral.Controls.Add(Me.Label1)
    Me.pageGeneral.Location = New System.Drawing.Point(4, 22)
    Me.pageGeneral.Name = "pageGeneral"
    Me.pageGeneral.Size = New System.Drawing.Size(320, 286)
    Me.pageGeneral.TabIndex = 0
    Me.pageGeneral.Text = "General"
    '
    'Label10
    '
    Me.Label10.Location = New System.Drawing.Point(256, 32)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(56, 16)
    Me.Label10.TabIndex = 37
    Me.Label10.Text = "Port"
    Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'txtPort
    '
    Me.txtPort.Location = New System.Drawing.Point(256, 48)
    Me.txtPort.Name = "txtPort"
    Me.txtPort.Size = New System.Drawing.Size(56, 20)
    Me.txtPort.TabIndex = 36
    Me.txtPort.Text = ""
    '
    'cboPortal
    '
    Me.cboPortal.Location = New System.Drawing.Point(32, 232)
    Me.cboPortal.Name = "cboPortal"
    Me.cboPortal.Size = New System.Drawing.Size(280, 21)
    Me.cboPortal.TabIndex = 6
    '
    'Label9
    '
    Me.Label9.Location = New System.Drawing.Point(16, 216)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(224, 16)
    Me.Label9.TabIndex = 35
    Me.Label9.Text = "5. Select the portal it applies to"
    '
    'Label8
    '
    Me.Label8.Location = New System.Drawing.Point(32, 52)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(56, 16)
    Me.Label8.TabIndex = 34
    Me.Label8.Text = "http://"
    Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'cboHubs
    '
    Me.cboHubs.Location = New System.Drawing.Point(32, 192)
    Me.cboHubs.Name = "cboHubs"
    Me.cboHubs.Size = New System.Drawing.Size(280, 21)
    Me.cboHubs.TabIndex = 5
    '
    'Label7
    '
    Me.Label7.Location = New System.Drawing.Point(32, 118)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(56, 16)
    Me.Label7.TabIndex = 32
    Me.Label7.Text = "https://"
    Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'Label6
    '
    Me.Label6.Location = New System.Drawing.Point(32, 94)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(56, 16)
    Me.Label6.TabIndex = 31
    Me.Label6.Text = "http://"
    Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'txtSecure
    '
    Me.txtSecure.Location = New System.Drawing.Point(88, 112)
    Me.txtSecure.Name = "txtSecure"
    Me.txtSecure.Size = New System.Drawing.Size(224, 20)
    Me.txtSecure.TabIndex = 3
    Me.txtSecure.Text = ""
    '
    'txtURL
    '
    Me.txtURL.Location = New System.Drawing.Point(88, 88)
    Me.txtURL.Name = "txtURL"
    Me.txtURL.Size = New System.Drawing.Size(224, 20)
    Me.txtURL.TabIndex = 2
    Me.txtURL.Text = ""
    '
    'Label3
    '
    Me.Label3.Location = New System.Drawing.Point(16, 72)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(272, 16)
    Me.Label3.TabIndex = 28
    Me.Label3.Text = "2. Enter destination URLs for the request:"
    '
    'Label5
    '
    Me.Label5.Location = New System.Drawing.Point(16, 176)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(224, 16)
    Me.Label5.TabIndex = 24
    Me.Label5.Text = "4. Select the applicable Hub"
    '
    'chkRedirect
    '
    Me.chkRedirect.Location = New System.Drawing.Point(32, 264)
    Me.chkRedirect.Name = "chkRedirect"
    Me.chkRedirect.Size = New System.Drawing.Size(128, 16)
    Me.chkRedirect.TabIndex = 7
    Me.chkRedirect.Text = "Redirect Site"
    '
    'Label4
    '
    Me.Label4.Location = New System.Drawing.Point(16, 136)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(272, 16)
    Me.Label4.TabIndex = 19
    Me.Label4.Text = "3. Custom address (used for redirect):"
    '
    'txtIncoming
    '
    Me.txtIncoming.Location = New System.Drawing.Point(88, 48)
    Me.txtIncoming.Name = "txtIncoming"
    Me.txtIncoming.Size = New System.Drawing.Size(160, 20)
    Me.txtIncoming.TabIndex = 1
    Me.txtIncoming.Text = ""
    '
    'txtCustom
    '
    Me.txtCustom.Location = New System.Drawing.Point(32, 152)
    Me.txtCustom.Name = "txtCustom"
    Me.txtCustom.Size = New System.Drawing.Size(280, 20)
    Me.txtCustom.TabIndex = 4
    Me.txtCustom.Text = ""
    '
    'Label2
    '
    Me.Label2.Location = New System.Drawing.Point(8, 8)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(288, 16)
    Me.Label2.TabIndex = 3
    Me.Label2.Text = "Specify the following to establish a site:"
    '
    'Label1
    '
    Me.Label1.Location = New System.Drawing.Point(16, 32)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(192, 16)
    Me.Label1.TabIndex = 2
    Me.Label1.Text = "1. Enter a incoming web address:"
    '
    'cmdCancel
    '
    Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.cmdCancel.Location = New System.Drawing.Point(264, 328)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
    Me.cmdCancel.TabIndex = 9
    Me.cmdCancel.Text = "Cancel"
    '
    'cmdOK
    '
    Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.cmdOK.Enabled = False
    Me.cmdOK.Location = New System.Drawing.Point(184, 328)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.Size = New System.Drawing.Size(72, 24)
    Me.cmdOK.TabIndex = 8
    Me.cmdOK.Text = "OK"
    '
    'chkMobile
    '
    Me.chkMobile.Location = New System.Drawing.Point(184, 264)
    Me.chkMobile.Name = "chkMobile"
    Me.chkMobile.Size = New System.Drawing.Size(128, 16)
    Me.chkMobile.TabIndex = 38
    Me.chkMobile.Text = "Supports Mobile?"
    '
    'NewSite
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(344, 358)
    Me.ControlBox = False
    Me.Controls.Add(Me.tabMain)
    Me.Controls.Add(Me.cmdCancel)
    Me.Controls.Add(Me.cmdOK)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "NewSite"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "New Site Properties"
    Me.tabMain.ResumeLayout(False)
    Me.pageGeneral.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

  Friend WithEvents tabMain As System.Windows.Forms.TabControl
  Friend WithEvents pageGeneral As System.Windows.Forms.TabPage
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents txtSecure As System.Windows.Forms.TextBox
  Friend WithEvents txtURL As System.Windows.Forms.TextBox
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents chkRedirect As System.Windows.Forms.CheckBox
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents txtIncoming As System.Windows.Forms.TextBox
  Friend WithEvents txtCustom As System.Windows.Forms.TextBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents cmdCancel As System.Windows.Forms.Button
  Friend WithEvents cmdOK As System.Windows.Forms.Button
  Friend WithEvents cboHubs As System.Windows.Forms.ComboBox
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents Label9 As System.Windows.Forms.Label
  Friend WithEvents cboPortal As System.Windows.Forms.ComboBox
  Friend WithEvents txtPort As System.Windows.Forms.TextBox
  Friend WithEvents Label10 As System.Windows.Forms.Label
  Friend WithEvents chkMobile As System.Windows.Forms.CheckBox
#End Region

End Class
