Partial Class PackPortal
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
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pageStatus As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rdoDeep As System.Windows.Forms.RadioButton
    Friend WithEvents rdoShallow As System.Windows.Forms.RadioButton
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents pageNotes As System.Windows.Forms.TabPage
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lsvConfigs As System.Windows.Forms.ListView
    Friend WithEvents txtNotes As System.Windows.Forms.RichTextBox
    Friend WithEvents lsvTables As System.Windows.Forms.ListView
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents cmdPassword As System.Windows.Forms.Button
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents chkIncludeFiles As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents numMajor As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents numMinor As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents numRevision As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents sbPack As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboPages As System.Windows.Forms.ComboBox
    Friend WithEvents txtAuthor As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtGUID As Infragistics.Win.UltraWinEditors.UltraTextEditor
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraStatusPanel1 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim UltraStatusPanel2 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraStatusPanel3 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim UltraStatusPanel4 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraStatusPanel5 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PackPortal))
        Dim EditorButton1 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton
        Dim EditorButton2 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.pageGeneral = New System.Windows.Forms.TabPage
        Me.cboPages = New System.Windows.Forms.ComboBox
        Me.chkIncludeFiles = New System.Windows.Forms.CheckBox
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.cmdPassword = New System.Windows.Forms.Button
        Me.lsvConfigs = New System.Windows.Forms.ListView
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.rdoDeep = New System.Windows.Forms.RadioButton
        Me.rdoShallow = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pageNotes = New System.Windows.Forms.TabPage
        Me.Label10 = New System.Windows.Forms.Label
        Me.numRevision = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.numMinor = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.numMajor = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtNotes = New System.Windows.Forms.RichTextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.pageStatus = New System.Windows.Forms.TabPage
        Me.lsvTables = New System.Windows.Forms.ListView
        Me.Label7 = New System.Windows.Forms.Label
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.sbPack = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.txtAuthor = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.txtGUID = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.tabMain.SuspendLayout()
        Me.pageGeneral.SuspendLayout()
        Me.pageNotes.SuspendLayout()
        CType(Me.numRevision, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMinor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMajor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pageStatus.SuspendLayout()
        CType(Me.txtAuthor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGUID, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.tabMain.Location = New System.Drawing.Point(8, 8)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(322, 384)
        Me.tabMain.TabIndex = 6
        '
        'pageGeneral
        '
        Me.pageGeneral.Controls.Add(Me.cboPages)
        Me.pageGeneral.Controls.Add(Me.chkIncludeFiles)
        Me.pageGeneral.Controls.Add(Me.cmdBrowse)
        Me.pageGeneral.Controls.Add(Me.cmdPassword)
        Me.pageGeneral.Controls.Add(Me.lsvConfigs)
        Me.pageGeneral.Controls.Add(Me.Label5)
        Me.pageGeneral.Controls.Add(Me.txtPath)
        Me.pageGeneral.Controls.Add(Me.Label4)
        Me.pageGeneral.Controls.Add(Me.txtTitle)
        Me.pageGeneral.Controls.Add(Me.rdoDeep)
        Me.pageGeneral.Controls.Add(Me.rdoShallow)
        Me.pageGeneral.Controls.Add(Me.Label3)
        Me.pageGeneral.Controls.Add(Me.Label2)
        Me.pageGeneral.Controls.Add(Me.Label1)
        Me.pageGeneral.Location = New System.Drawing.Point(4, 22)
        Me.pageGeneral.Name = "pageGeneral"
        Me.pageGeneral.Size = New System.Drawing.Size(314, 358)
        Me.pageGeneral.TabIndex = 0
        Me.pageGeneral.Text = "General"
        '
        'cboPages
        '
        Me.cboPages.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPages.Items.AddRange(New Object() {"All Pages", "Required Pages", "Ignore Pages"})
        Me.cboPages.Location = New System.Drawing.Point(32, 200)
        Me.cboPages.Name = "cboPages"
        Me.cboPages.Size = New System.Drawing.Size(112, 21)
        Me.cboPages.TabIndex = 33
        Me.cboPages.Text = "Required Pages"
        '
        'chkIncludeFiles
        '
        Me.chkIncludeFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkIncludeFiles.Location = New System.Drawing.Point(168, 204)
        Me.chkIncludeFiles.Name = "chkIncludeFiles"
        Me.chkIncludeFiles.Size = New System.Drawing.Size(104, 16)
        Me.chkIncludeFiles.TabIndex = 27
        Me.chkIncludeFiles.Text = "Include Files"
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowse.Location = New System.Drawing.Point(250, 88)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(56, 21)
        Me.cmdBrowse.TabIndex = 26
        Me.cmdBrowse.Text = "Browse"
        '
        'cmdPassword
        '
        Me.cmdPassword.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPassword.Location = New System.Drawing.Point(218, 48)
        Me.cmdPassword.Name = "cmdPassword"
        Me.cmdPassword.Size = New System.Drawing.Size(88, 21)
        Me.cmdPassword.TabIndex = 25
        Me.cmdPassword.Text = "Set Password"
        '
        'lsvConfigs
        '
        Me.lsvConfigs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsvConfigs.Location = New System.Drawing.Point(8, 224)
        Me.lsvConfigs.Name = "lsvConfigs"
        Me.lsvConfigs.Size = New System.Drawing.Size(298, 128)
        Me.lsvConfigs.TabIndex = 23
        Me.lsvConfigs.View = System.Windows.Forms.View.Details
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Location = New System.Drawing.Point(16, 184)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(274, 16)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "4. Additional settings specific to this instance:"
        '
        'txtPath
        '
        Me.txtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPath.Location = New System.Drawing.Point(32, 88)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(218, 20)
        Me.txtPath.TabIndex = 20
        Me.txtPath.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(248, 16)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "2. Set the location to save your pack:"
        '
        'txtTitle
        '
        Me.txtTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle.Location = New System.Drawing.Point(32, 48)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(178, 20)
        Me.txtTitle.TabIndex = 18
        Me.txtTitle.Text = ""
        '
        'rdoDeep
        '
        Me.rdoDeep.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoDeep.Location = New System.Drawing.Point(32, 160)
        Me.rdoDeep.Name = "rdoDeep"
        Me.rdoDeep.Size = New System.Drawing.Size(258, 16)
        Me.rdoDeep.TabIndex = 6
        Me.rdoDeep.Text = "Deep Recording"
        '
        'rdoShallow
        '
        Me.rdoShallow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoShallow.Checked = True
        Me.rdoShallow.Location = New System.Drawing.Point(32, 136)
        Me.rdoShallow.Name = "rdoShallow"
        Me.rdoShallow.Size = New System.Drawing.Size(258, 16)
        Me.rdoShallow.TabIndex = 5
        Me.rdoShallow.TabStop = True
        Me.rdoShallow.Text = "Shallow Recording"
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.Location = New System.Drawing.Point(16, 114)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(266, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "3. Select the reach of pack:"
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(282, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Specify the following to define a PortalPack:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "1. Enter a title for the Portal Pack:"
        '
        'pageNotes
        '
        Me.pageNotes.Controls.Add(Me.txtGUID)
        Me.pageNotes.Controls.Add(Me.txtAuthor)
        Me.pageNotes.Controls.Add(Me.Label10)
        Me.pageNotes.Controls.Add(Me.numRevision)
        Me.pageNotes.Controls.Add(Me.numMinor)
        Me.pageNotes.Controls.Add(Me.numMajor)
        Me.pageNotes.Controls.Add(Me.Label9)
        Me.pageNotes.Controls.Add(Me.Label8)
        Me.pageNotes.Controls.Add(Me.txtNotes)
        Me.pageNotes.Controls.Add(Me.Label6)
        Me.pageNotes.Location = New System.Drawing.Point(4, 22)
        Me.pageNotes.Name = "pageNotes"
        Me.pageNotes.Size = New System.Drawing.Size(314, 358)
        Me.pageNotes.TabIndex = 2
        Me.pageNotes.Text = "Details"
        '
        'Label10
        '
        Me.Label10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.Location = New System.Drawing.Point(16, 80)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(242, 16)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "2. The author for your pack:"
        '
        'numRevision
        '
        Me.numRevision.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numRevision.Location = New System.Drawing.Point(218, 48)
        Me.numRevision.MinValue = 0
        Me.numRevision.Name = "numRevision"
        Me.numRevision.Size = New System.Drawing.Size(88, 21)
        Me.numRevision.TabIndex = 24
        '
        'numMinor
        '
        Me.numMinor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numMinor.Location = New System.Drawing.Point(120, 48)
        Me.numMinor.MaxValue = 10000
        Me.numMinor.MinValue = 0
        Me.numMinor.Name = "numMinor"
        Me.numMinor.Size = New System.Drawing.Size(90, 21)
        Me.numMinor.TabIndex = 23
        '
        'numMajor
        '
        Me.numMajor.Location = New System.Drawing.Point(16, 48)
        Me.numMajor.MaxValue = 10000
        Me.numMajor.MinValue = 0
        Me.numMajor.Name = "numMajor"
        Me.numMajor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.numMajor.Size = New System.Drawing.Size(96, 21)
        Me.numMajor.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.Location = New System.Drawing.Point(16, 152)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(242, 16)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "3. Notes about the pack"
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.Location = New System.Drawing.Point(16, 32)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(178, 16)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "1. Enter versioning for your pack:"
        '
        'txtNotes
        '
        Me.txtNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNotes.Location = New System.Drawing.Point(8, 168)
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(298, 184)
        Me.txtNotes.TabIndex = 5
        Me.txtNotes.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(304, 16)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Enter any additional information for users of the PortalPack:"
        '
        'pageStatus
        '
        Me.pageStatus.Controls.Add(Me.lsvTables)
        Me.pageStatus.Controls.Add(Me.Label7)
        Me.pageStatus.Location = New System.Drawing.Point(4, 22)
        Me.pageStatus.Name = "pageStatus"
        Me.pageStatus.Size = New System.Drawing.Size(314, 358)
        Me.pageStatus.TabIndex = 1
        Me.pageStatus.Text = "Status"
        Me.pageStatus.Visible = False
        '
        'lsvTables
        '
        Me.lsvTables.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsvTables.Location = New System.Drawing.Point(8, 24)
        Me.lsvTables.Name = "lsvTables"
        Me.lsvTables.Size = New System.Drawing.Size(298, 328)
        Me.lsvTables.TabIndex = 24
        Me.lsvTables.View = System.Windows.Forms.View.Details
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.Location = New System.Drawing.Point(8, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(282, 16)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "PortalPack overview of current information:"
        '
        'SaveFileDialog1
        '
        '
        'sbPack
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Control
        Me.sbPack.Appearance = Appearance1
        Me.sbPack.ImageList = Me.ImageList2
        Me.sbPack.Location = New System.Drawing.Point(0, 398)
        Me.sbPack.Name = "sbPack"
        UltraStatusPanel1.Key = "Content"
        UltraStatusPanel1.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring
        Appearance2.TextHAlign = Infragistics.Win.HAlign.Center
        UltraStatusPanel2.Appearance = Appearance2
        UltraStatusPanel2.Key = "Step"
        UltraStatusPanel2.Width = 30
        UltraStatusPanel3.Key = "Progress"
        UltraStatusPanel3.Style = Infragistics.Win.UltraWinStatusBar.PanelStyle.ProgressBar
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
        Me.sbPack.Size = New System.Drawing.Size(338, 20)
        Me.sbPack.TabIndex = 7
        '
        'ImageList2
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'txtAuthor
        '
        Me.txtAuthor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        EditorButton1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3D
        EditorButton1.Text = "Author"
        EditorButton1.Width = 40
        Me.txtAuthor.ButtonsLeft.Add(EditorButton1)
        Me.txtAuthor.Location = New System.Drawing.Point(16, 96)
        Me.txtAuthor.Name = "txtAuthor"
        Me.txtAuthor.ReadOnly = True
        Me.txtAuthor.Size = New System.Drawing.Size(288, 21)
        Me.txtAuthor.TabIndex = 26
        '
        'txtGUID
        '
        Me.txtGUID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        EditorButton2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3D
        EditorButton2.Text = "GUID"
        EditorButton2.Width = 40
        Me.txtGUID.ButtonsLeft.Add(EditorButton2)
        Me.txtGUID.Location = New System.Drawing.Point(16, 120)
        Me.txtGUID.Name = "txtGUID"
        Me.txtGUID.ReadOnly = True
        Me.txtGUID.Size = New System.Drawing.Size(288, 21)
        Me.txtGUID.TabIndex = 27
        '
        'PackPortal
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(338, 418)
        Me.ControlBox = False
        Me.Controls.Add(Me.sbPack)
        Me.Controls.Add(Me.tabMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "PackPortal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Assemble a PackPortal"
        Me.tabMain.ResumeLayout(False)
        Me.pageGeneral.ResumeLayout(False)
        Me.pageNotes.ResumeLayout(False)
        CType(Me.numRevision, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMinor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMajor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pageStatus.ResumeLayout(False)
        CType(Me.txtAuthor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGUID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
