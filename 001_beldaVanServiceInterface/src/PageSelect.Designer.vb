Partial Class PageSelect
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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdDefault As System.Windows.Forms.Button
    Friend WithEvents btnTabs As Janus.Windows.ButtonBar.ButtonBar
    Friend WithEvents btnPages As Janus.Windows.ButtonBar.ButtonBar
    Friend WithEvents cboTabs As System.Windows.Forms.ComboBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cmdPreview As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PageSelect))
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOk = New System.Windows.Forms.Button
        Me.btnTabs = New Janus.Windows.ButtonBar.ButtonBar
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnPages = New Janus.Windows.ButtonBar.ButtonBar
        Me.cboTabs = New System.Windows.Forms.ComboBox
        Me.cmdDefault = New System.Windows.Forms.Button
        Me.cmdPreview = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.btnTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnPages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdCancel.Location = New System.Drawing.Point(336, 400)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(48, 24)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdOk.Location = New System.Drawing.Point(392, 400)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(48, 24)
        Me.cmdOk.TabIndex = 5
        Me.cmdOk.Text = "Ok"
        '
        'btnTabs
        '
        Me.btnTabs.Alpha = 255
        Me.btnTabs.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.btnTabs.BackColor = System.Drawing.SystemColors.Control
        Me.btnTabs.DragStyle = Janus.Windows.ButtonBar.DragStyle.Never
        Me.btnTabs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnTabs.Location = New System.Drawing.Point(8, 8)
        Me.btnTabs.Name = "btnTabs"
        Me.btnTabs.ScrollLocation = Janus.Windows.ButtonBar.ScrollLocation.LeftTop
        Me.btnTabs.SelectedItemFormatStyle.Alpha = 100
        Me.btnTabs.SelectedItemFormatStyle.BackColor = System.Drawing.SystemColors.Control
        Me.btnTabs.SelectedItemFormatStyle.BackColorAlphaMode = Janus.Windows.ButtonBar.AlphaMode.Set
        Me.btnTabs.SelectedItemFormatStyle.Blend = 0.75!
        Me.btnTabs.SelectionArea = Janus.Windows.ButtonBar.SelectionArea.DisplayAreaOnly
        Me.btnTabs.Size = New System.Drawing.Size(120, 384)
        Me.btnTabs.SmallImageList = Me.ImageList1
        Me.btnTabs.TabIndex = 7
        Me.btnTabs.Text = "ButtonBar1"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnPages
        '
        Me.btnPages.Alpha = 255
        Me.btnPages.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnPages.BackColor = System.Drawing.SystemColors.Control
        Me.btnPages.DragStyle = Janus.Windows.ButtonBar.DragStyle.Never
        Me.btnPages.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPages.Location = New System.Drawing.Point(136, 40)
        Me.btnPages.Name = "btnPages"
        Me.btnPages.ScrollLocation = Janus.Windows.ButtonBar.ScrollLocation.LeftTop
        Me.btnPages.SelectedItemFormatStyle.Alpha = 100
        Me.btnPages.SelectedItemFormatStyle.BackColor = System.Drawing.SystemColors.Control
        Me.btnPages.SelectedItemFormatStyle.BackColorAlphaMode = Janus.Windows.ButtonBar.AlphaMode.Set
        Me.btnPages.SelectedItemFormatStyle.Blend = 0.75!
        Me.btnPages.SelectionArea = Janus.Windows.ButtonBar.SelectionArea.DisplayAreaOnly
        Me.btnPages.Size = New System.Drawing.Size(312, 352)
        Me.btnPages.SmallImageList = Me.ImageList1
        Me.btnPages.TabIndex = 8
        Me.btnPages.Text = "ButtonBar2"
        '
        'cboTabs
        '
        Me.cboTabs.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.cboTabs.Location = New System.Drawing.Point(216, 8)
        Me.cboTabs.Name = "cboTabs"
        Me.cboTabs.Size = New System.Drawing.Size(232, 21)
        Me.cboTabs.TabIndex = 9
        '
        'cmdDefault
        '
        Me.cmdDefault.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdDefault.Location = New System.Drawing.Point(240, 400)
        Me.cmdDefault.Name = "cmdDefault"
        Me.cmdDefault.Size = New System.Drawing.Size(88, 24)
        Me.cmdDefault.TabIndex = 10
        Me.cmdDefault.Text = "Not Specified"
        '
        'cmdPreview
        '
        Me.cmdPreview.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.cmdPreview.Location = New System.Drawing.Point(8, 400)
        Me.cmdPreview.Name = "cmdPreview"
        Me.cmdPreview.Size = New System.Drawing.Size(88, 24)
        Me.cmdPreview.TabIndex = 11
        Me.cmdPreview.Text = "Preview"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(140, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Filter Tab:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PageSelect
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(448, 429)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdPreview)
        Me.Controls.Add(Me.cmdDefault)
        Me.Controls.Add(Me.cboTabs)
        Me.Controls.Add(Me.btnPages)
        Me.Controls.Add(Me.btnTabs)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "PageSelect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Page Selector"
        CType(Me.btnTabs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnPages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
