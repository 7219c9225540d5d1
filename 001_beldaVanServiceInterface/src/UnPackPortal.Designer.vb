Partial Class UnPackPortal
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

    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents pageGeneral As System.Windows.Forms.TabPage
    Friend WithEvents lsvConfigs As System.Windows.Forms.ListView
    Friend WithEvents lsvTables As System.Windows.Forms.ListView
    Friend WithEvents lsvPortal As System.Windows.Forms.ListView
    Friend WithEvents chkIncludeFiles As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pageNotes As System.Windows.Forms.TabPage
    Friend WithEvents txtNotes As System.Windows.Forms.RichTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pageStatus As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents sbPack As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Friend WithEvents cboPortals As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cboPages As System.Windows.Forms.ComboBox
    Friend WithEvents chkEraseData As System.Windows.Forms.CheckBox
    Friend WithEvents lblValidate As System.Windows.Forms.LinkLabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(UnPackPortal))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraStatusPanel1 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim UltraStatusPanel2 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraStatusPanel3 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim UltraStatusPanel4 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraStatusPanel5 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.pageGeneral = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkEraseData = New System.Windows.Forms.CheckBox()
        Me.cboPages = New System.Windows.Forms.ComboBox()
        Me.chkIncludeFiles = New System.Windows.Forms.CheckBox()
        Me.cboPortals = New System.Windows.Forms.ComboBox()
        Me.lsvPortal = New System.Windows.Forms.ListView()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.lsvConfigs = New System.Windows.Forms.ListView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pageNotes = New System.Windows.Forms.TabPage()
        Me.txtNotes = New System.Windows.Forms.RichTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.pageStatus = New System.Windows.Forms.TabPage()
        Me.lsvTables = New System.Windows.Forms.ListView()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.sbPack = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblValidate = New System.Windows.Forms.LinkLabel()
        Me.tabMain.SuspendLayout()
        Me.pageGeneral.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pageNotes.SuspendLayout()
        Me.pageStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabMain.Controls.Add(Me.pageGeneral)
        Me.tabMain.Controls.Add(Me.pageNotes)
        Me.tabMain.Controls.Add(Me.pageStatus)
        Me.tabMain.Location = New System.Drawing.Point(8, 6)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(332, 408)
        Me.tabMain.TabIndex = 10
        '
        'pageGeneral
        '
        Me.pageGeneral.Controls.Add(Me.lblValidate)
        Me.pageGeneral.Controls.Add(Me.GroupBox1)
        Me.pageGeneral.Controls.Add(Me.cboPortals)
        Me.pageGeneral.Controls.Add(Me.lsvPortal)
        Me.pageGeneral.Controls.Add(Me.Label5)
        Me.pageGeneral.Controls.Add(Me.cmdBrowse)
        Me.pageGeneral.Controls.Add(Me.lsvConfigs)
        Me.pageGeneral.Controls.Add(Me.Label4)
        Me.pageGeneral.Controls.Add(Me.Label3)
        Me.pageGeneral.Controls.Add(Me.Label2)
        Me.pageGeneral.Controls.Add(Me.Label1)
        Me.pageGeneral.Location = New System.Drawing.Point(4, 22)
        Me.pageGeneral.Name = "pageGeneral"
        Me.pageGeneral.Size = New System.Drawing.Size(324, 382)
        Me.pageGeneral.TabIndex = 0
        Me.pageGeneral.Text = "General"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkEraseData)
        Me.GroupBox1.Controls.Add(Me.cboPages)
        Me.GroupBox1.Controls.Add(Me.chkIncludeFiles)
        Me.GroupBox1.Location = New System.Drawing.Point(184, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(132, 96)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Overrides"
        '
        'chkEraseData
        '
        Me.chkEraseData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkEraseData.Location = New System.Drawing.Point(8, 72)
        Me.chkEraseData.Name = "chkEraseData"
        Me.chkEraseData.Size = New System.Drawing.Size(112, 16)
        Me.chkEraseData.TabIndex = 33
        Me.chkEraseData.Text = "Delete Data"
        '
        'cboPages
        '
        Me.cboPages.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPages.Items.AddRange(New Object() {"Add Pages", "Replace Pages", "Ignore Pages"})
        Me.cboPages.Location = New System.Drawing.Point(8, 16)
        Me.cboPages.Name = "cboPages"
        Me.cboPages.Size = New System.Drawing.Size(112, 21)
        Me.cboPages.TabIndex = 32
        Me.cboPages.Text = "Replace Pages"
        '
        'chkIncludeFiles
        '
        Me.chkIncludeFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkIncludeFiles.Location = New System.Drawing.Point(8, 46)
        Me.chkIncludeFiles.Name = "chkIncludeFiles"
        Me.chkIncludeFiles.Size = New System.Drawing.Size(112, 16)
        Me.chkIncludeFiles.TabIndex = 31
        Me.chkIncludeFiles.Text = "Include Files"
        '
        'cboPortals
        '
        Me.cboPortals.Location = New System.Drawing.Point(24, 88)
        Me.cboPortals.Name = "cboPortals"
        Me.cboPortals.Size = New System.Drawing.Size(144, 21)
        Me.cboPortals.TabIndex = 27
        '
        'lsvPortal
        '
        Me.lsvPortal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsvPortal.Location = New System.Drawing.Point(8, 136)
        Me.lsvPortal.Name = "lsvPortal"
        Me.lsvPortal.Size = New System.Drawing.Size(308, 105)
        Me.lsvPortal.TabIndex = 26
        Me.lsvPortal.View = System.Windows.Forms.View.Details
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Location = New System.Drawing.Point(8, 248)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(276, 16)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "Dependency Configurations:"
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(24, 48)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(144, 21)
        Me.cmdBrowse.TabIndex = 24
        Me.cmdBrowse.Text = "Browse"
        '
        'lsvConfigs
        '
        Me.lsvConfigs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsvConfigs.Location = New System.Drawing.Point(8, 264)
        Me.lsvConfigs.Name = "lsvConfigs"
        Me.lsvConfigs.Size = New System.Drawing.Size(308, 112)
        Me.lsvConfigs.TabIndex = 23
        Me.lsvConfigs.View = System.Windows.Forms.View.Details
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Location = New System.Drawing.Point(8, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(172, 16)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "2. Select a destination portal:"
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.Location = New System.Drawing.Point(8, 118)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(172, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Portal Pack information:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Specify the following:"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(8, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(180, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "1. Select a Portal Pack to install:"
        '
        'pageNotes
        '
        Me.pageNotes.Controls.Add(Me.txtNotes)
        Me.pageNotes.Controls.Add(Me.Label6)
        Me.pageNotes.Location = New System.Drawing.Point(4, 22)
        Me.pageNotes.Name = "pageNotes"
        Me.pageNotes.Size = New System.Drawing.Size(324, 382)
        Me.pageNotes.TabIndex = 2
        Me.pageNotes.Text = "Notes"
        Me.pageNotes.Visible = False
        '
        'txtNotes
        '
        Me.txtNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNotes.Location = New System.Drawing.Point(8, 24)
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(308, 352)
        Me.txtNotes.TabIndex = 5
        Me.txtNotes.Text = ""
        '
        'Label6
        '
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(308, 16)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Additional information for the PortalPack:"
        '
        'pageStatus
        '
        Me.pageStatus.Controls.Add(Me.lsvTables)
        Me.pageStatus.Controls.Add(Me.Label7)
        Me.pageStatus.Location = New System.Drawing.Point(4, 22)
        Me.pageStatus.Name = "pageStatus"
        Me.pageStatus.Size = New System.Drawing.Size(324, 382)
        Me.pageStatus.TabIndex = 1
        Me.pageStatus.Text = "Status"
        Me.pageStatus.Visible = False
        '
        'lsvTables
        '
        Me.lsvTables.Location = New System.Drawing.Point(8, 24)
        Me.lsvTables.Name = "lsvTables"
        Me.lsvTables.Size = New System.Drawing.Size(386, 392)
        Me.lsvTables.TabIndex = 24
        Me.lsvTables.View = System.Windows.Forms.View.Details
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.Location = New System.Drawing.Point(8, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(292, 16)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "PortalPack overview of current information:"
        '
        'ImageList2
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'sbPack
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Control
        Me.sbPack.Appearance = Appearance1
        Me.sbPack.ImageList = Me.ImageList2
        Me.sbPack.Location = New System.Drawing.Point(0, 422)
        Me.sbPack.Name = "sbPack"
        UltraStatusPanel1.Key = "Content"
        UltraStatusPanel1.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring
        Appearance2.TextHAlign = Infragistics.Win.HAlign.Center
        UltraStatusPanel2.Appearance = Appearance2
        UltraStatusPanel2.Key = "Step"
        UltraStatusPanel2.Width = 30
        UltraStatusPanel3.Key = "Progress"
        UltraStatusPanel3.Style = Infragistics.Win.UltraWinStatusBar.PanelStyle.Progress
        UltraStatusPanel3.Width = 80
        Appearance3.TextHAlign = Infragistics.Win.HAlign.Center
        UltraStatusPanel4.Appearance = Appearance3
        UltraStatusPanel4.Key = "OK"
        UltraStatusPanel4.Style = Infragistics.Win.UltraWinStatusBar.PanelStyle.Button
        UltraStatusPanel4.Text = "Ok"
        UltraStatusPanel4.Width = 50
        Appearance4.TextHAlign = Infragistics.Win.HAlign.Center
        UltraStatusPanel5.Appearance = Appearance4
        UltraStatusPanel5.Key = "Cancel"
        UltraStatusPanel5.Style = Infragistics.Win.UltraWinStatusBar.PanelStyle.Button
        UltraStatusPanel5.Text = "Cancel"
        UltraStatusPanel5.Width = 50
        Me.sbPack.Panels.AddRange(New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel() {UltraStatusPanel1, UltraStatusPanel2, UltraStatusPanel3, UltraStatusPanel4, UltraStatusPanel5})
        Me.sbPack.Size = New System.Drawing.Size(346, 20)
        Me.sbPack.TabIndex = 11
        '
        'lblValidate
        '
        Me.lblValidate.Location = New System.Drawing.Point(200, 112)
        Me.lblValidate.Name = "lblValidate"
        Me.lblValidate.Size = New System.Drawing.Size(104, 16)
        Me.lblValidate.TabIndex = 29
        Me.lblValidate.TabStop = True
        Me.lblValidate.Text = "Click to Validate"
        Me.lblValidate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UnPackPortal
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(346, 442)
        Me.ControlBox = False
        Me.Controls.Add(Me.sbPack)
        Me.Controls.Add(Me.tabMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "UnPackPortal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Install PortalPack"
        Me.tabMain.ResumeLayout(False)
        Me.pageGeneral.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.pageNotes.ResumeLayout(False)
        Me.pageStatus.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
