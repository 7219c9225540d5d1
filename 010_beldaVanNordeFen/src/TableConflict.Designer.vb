Partial Class TableConflict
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
    Friend WithEvents tabMain As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tablePanel As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lsvNewField As System.Windows.Forms.ListView
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lsvFields As System.Windows.Forms.ListView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents errorPanel As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents sbMain As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents lsvError As System.Windows.Forms.ListView
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraStatusPanel1 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim UltraStatusPanel2 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim UltraStatusPanel3 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraStatusPanel4 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TableConflict))
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Me.tablePanel = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lsvNewField = New System.Windows.Forms.ListView
        Me.Button2 = New System.Windows.Forms.Button
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lsvFields = New System.Windows.Forms.ListView
        Me.Button1 = New System.Windows.Forms.Button
        Me.errorPanel = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.lsvError = New System.Windows.Forms.ListView
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.txtMessage = New System.Windows.Forms.TextBox
        Me.sbMain = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tabMain = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.tablePanel.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.errorPanel.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tablePanel
        '
        Me.tablePanel.Controls.Add(Me.Panel2)
        Me.tablePanel.Controls.Add(Me.Splitter1)
        Me.tablePanel.Controls.Add(Me.Panel1)
        Me.tablePanel.Location = New System.Drawing.Point(2, 2)
        Me.tablePanel.Name = "tablePanel"
        Me.tablePanel.Size = New System.Drawing.Size(412, 342)
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lsvNewField)
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(196, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(216, 342)
        Me.Panel2.TabIndex = 10
        '
        'lsvNewField
        '
        Me.lsvNewField.Activation = System.Windows.Forms.ItemActivation.TwoClick
        Me.lsvNewField.AllowColumnReorder = True
        Me.lsvNewField.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsvNewField.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvNewField.Location = New System.Drawing.Point(0, 24)
        Me.lsvNewField.Name = "lsvNewField"
        Me.lsvNewField.Size = New System.Drawing.Size(216, 318)
        Me.lsvNewField.TabIndex = 9
        '
        'Button2
        '
        Me.Button2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button2.Location = New System.Drawing.Point(0, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(216, 24)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "New Table"
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(192, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 342)
        Me.Splitter1.TabIndex = 9
        Me.Splitter1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lsvFields)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(192, 342)
        Me.Panel1.TabIndex = 8
        '
        'lsvFields
        '
        Me.lsvFields.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lsvFields.AllowColumnReorder = True
        Me.lsvFields.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsvFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvFields.Location = New System.Drawing.Point(0, 24)
        Me.lsvFields.Name = "lsvFields"
        Me.lsvFields.Size = New System.Drawing.Size(192, 318)
        Me.lsvFields.TabIndex = 7
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button1.Location = New System.Drawing.Point(0, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(192, 24)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Existing Table"
        '
        'errorPanel
        '
        Me.errorPanel.Controls.Add(Me.lsvError)
        Me.errorPanel.Controls.Add(Me.Splitter2)
        Me.errorPanel.Controls.Add(Me.Panel3)
        Me.errorPanel.Location = New System.Drawing.Point(-10000, -10000)
        Me.errorPanel.Name = "errorPanel"
        Me.errorPanel.Size = New System.Drawing.Size(412, 342)
        '
        'lsvError
        '
        Me.lsvError.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lsvError.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvError.FullRowSelect = True
        Me.lsvError.GridLines = True
        Me.lsvError.Location = New System.Drawing.Point(0, 0)
        Me.lsvError.Name = "lsvError"
        Me.lsvError.Size = New System.Drawing.Size(412, 202)
        Me.lsvError.TabIndex = 2
        Me.lsvError.View = System.Windows.Forms.View.List
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter2.Location = New System.Drawing.Point(0, 202)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(412, 4)
        Me.Splitter2.TabIndex = 1
        Me.Splitter2.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.txtMessage)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 206)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(412, 136)
        Me.Panel3.TabIndex = 0
        '
        'txtMessage
        '
        Me.txtMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMessage.Location = New System.Drawing.Point(0, 0)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(412, 136)
        Me.txtMessage.TabIndex = 0
        Me.txtMessage.Text = ""
        '
        'sbMain
        '
        appearance1.BackColor = System.Drawing.SystemColors.Control
        appearance1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.sbMain.Appearance = appearance1
        Me.sbMain.BorderStylePanel = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.sbMain.ButtonStyle = CType(2, Infragistics.Win.UIElementButtonStyle)
        Me.sbMain.ImageList = Me.ImageList1
        Me.sbMain.Location = New System.Drawing.Point(0, 368)
        Me.sbMain.Name = "sbMain"
        UltraStatusPanel1.Key = "Status"
        UltraStatusPanel1.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring
        UltraStatusPanel2.Key = "Progress"
        UltraStatusPanel2.Style = CType(9, Infragistics.Win.UltraWinStatusBar.PanelStyle)
        UltraStatusPanel2.Visible = False
        appearance2.TextHAlign = Infragistics.Win.HAlign.Center
        UltraStatusPanel3.Appearance = appearance2
        UltraStatusPanel3.Key = "Alter"
        UltraStatusPanel3.Style = CType(1, Infragistics.Win.UltraWinStatusBar.PanelStyle)
        UltraStatusPanel3.Text = "Alter"
        UltraStatusPanel3.Width = 50
        appearance3.TextHAlign = Infragistics.Win.HAlign.Center
        UltraStatusPanel4.Appearance = appearance3
        UltraStatusPanel4.Key = "Close"
        UltraStatusPanel4.Style = CType(1, Infragistics.Win.UltraWinStatusBar.PanelStyle)
        UltraStatusPanel4.Text = "Close"
        UltraStatusPanel4.Width = 50
        Me.sbMain.Panels.AddRange(New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel() {UltraStatusPanel1, UltraStatusPanel2, UltraStatusPanel3, UltraStatusPanel4})
        Me.sbMain.Size = New System.Drawing.Size(416, 24)
        Me.sbMain.TabIndex = 1
        Me.sbMain.Text = "mainStatus"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabMain.Controls.Add(Me.tablePanel)
        Me.tabMain.Controls.Add(Me.errorPanel)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tabMain.Size = New System.Drawing.Size(416, 368)
        Me.tabMain.TabIndex = 2
        Me.tabMain.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.BottomLeft
        UltraTab1.TabPage = Me.tablePanel
        UltraTab1.Text = "Table Preview"
        UltraTab2.TabPage = Me.errorPanel
        UltraTab2.Text = "Error Messages"
        Me.tabMain.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(412, 342)
        '
        'TableConflict
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(416, 392)
        Me.ControlBox = False
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.sbMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Name = "TableConflict"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Table Conflict Manager"
        Me.tablePanel.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.errorPanel.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
