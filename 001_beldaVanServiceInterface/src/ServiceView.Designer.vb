Partial Class ServiceView
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ServiceView_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents tbMain As Xceed.SmartUI.Controls.ToolBar.SmartToolBar
    Friend WithEvents chkVerbose As Xceed.SmartUI.Controls.ToolBar.CheckTool
    Friend WithEvents SeparatorTool1 As Xceed.SmartUI.Controls.ToolBar.SeparatorTool
    Friend WithEvents btnAdd As Xceed.SmartUI.Controls.ToolBar.Tool
    Friend WithEvents chkEdit As Xceed.SmartUI.Controls.ToolBar.CheckTool
    Friend WithEvents btnDelete As Xceed.SmartUI.Controls.ToolBar.Tool
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cboServiceList As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents trvPortals As Xceed.SmartUI.Controls.TreeView.SmartTreeView
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents grdConfig As Janus.Windows.GridEX.GridEX
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ServiceView))
        Dim GridEXLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim EditorButton1 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ServiceView_Fill_Panel = New System.Windows.Forms.Panel
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.grdConfig = New Janus.Windows.GridEX.GridEX
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.cboServiceList = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.trvPortals = New Xceed.SmartUI.Controls.TreeView.SmartTreeView(Me.components)
        Me.tbMain = New Xceed.SmartUI.Controls.ToolBar.SmartToolBar(Me.components)
        Me.chkVerbose = New Xceed.SmartUI.Controls.ToolBar.CheckTool("Verbose", 0)
        Me.SeparatorTool1 = New Xceed.SmartUI.Controls.ToolBar.SeparatorTool
        Me.btnAdd = New Xceed.SmartUI.Controls.ToolBar.Tool(1)
        Me.chkEdit = New Xceed.SmartUI.Controls.ToolBar.CheckTool(2)
        Me.btnDelete = New Xceed.SmartUI.Controls.ToolBar.Tool(3)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ServiceView_Fill_Panel.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.grdConfig, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.cboServiceList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ServiceView_Fill_Panel
        '
        Me.ServiceView_Fill_Panel.Controls.Add(Me.tabMain)
        Me.ServiceView_Fill_Panel.Controls.Add(Me.tbMain)
        Me.ServiceView_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.ServiceView_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ServiceView_Fill_Panel.Location = New System.Drawing.Point(0, 0)
        Me.ServiceView_Fill_Panel.Name = "ServiceView_Fill_Panel"
        Me.ServiceView_Fill_Panel.Size = New System.Drawing.Size(328, 357)
        Me.ServiceView_Fill_Panel.TabIndex = 0
        '
        'tabMain
        '
        Me.tabMain.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.tabMain.Controls.Add(Me.TabPage1)
        Me.tabMain.Controls.Add(Me.TabPage2)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.ImageList = Me.ImageList1
        Me.tabMain.Location = New System.Drawing.Point(0, 26)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(328, 331)
        Me.tabMain.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grdConfig)
        Me.TabPage1.ImageIndex = 5
        Me.TabPage1.Location = New System.Drawing.Point(4, 26)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(320, 301)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Configuration List"
        '
        'grdConfig
        '
        Me.grdConfig.Cursor = System.Windows.Forms.Cursors.Default
        GridEXLayout1.LayoutString = "<GridEXLayoutData><RootTable><CellLayoutMode>UseColumnSets</CellLayoutMode><Colum" & _
            "nSets Collection=""true""><ColumnSet0 ID=""ColumnSet1""><Key>ColumnSet1</Key><Pos" & _
            "ition>0</Position><ColumnWidth0>100</ColumnWidth0><ColumnWidth1>292</ColumnWidth" & _
            "1><EntriesCount>2</EntriesCount><ColIndex0>0</ColIndex0><Row0>0</Row0><Col0>0</C" & _
            "ol0><RowSpan0>1</RowSpan0><ColSpan0>1</ColSpan0><ColIndex1>1</ColIndex1><Row1>0<" & _
            "/Row1><Col1>1</Col1><RowSpan1>1</RowSpan1><ColSpan1>1</ColSpan1></ColumnSet0></C" & _
            "olumnSets><Columns Collection=""true""><Column0 ID=""name""><Caption>Name</Captio" & _
            "n><DataMember>name</DataMember><Key>name</Key><Position>0</Position></Column0><C" & _
            "olumn1 ID=""location""><Caption>Location</Caption><DataMember>location</DataMembe" & _
            "r><DefaultGroupPrefix>location:</DefaultGroupPrefix><Key>location</Key><Position" & _
            ">1</Position><Width>292</Width></Column1></Columns><ColumnSetRowCount>1</ColumnS" & _
            "etRowCount><GroupCondition ID="""" /><NewRowPosition>TopRow</NewRowPosition><Sort" & _
            "Keys Collection=""true""><SortKey0 ID=""SortKey0""><ColIndex>0</ColIndex><SortOrd" & _
            "er>Descending</SortOrder></SortKey0></SortKeys></RootTable></GridEXLayoutData>"
        Me.grdConfig.DesignTimeLayout = GridEXLayout1
        Me.grdConfig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdConfig.EditorsControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.grdConfig.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdConfig.GroupByBoxVisible = False
        Me.grdConfig.Location = New System.Drawing.Point(0, 0)
        Me.grdConfig.Name = "grdConfig"
        Me.grdConfig.Size = New System.Drawing.Size(320, 301)
        Me.grdConfig.TabIndex = 4
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cboServiceList)
        Me.TabPage2.Controls.Add(Me.trvPortals)
        Me.TabPage2.ImageIndex = 6
        Me.TabPage2.Location = New System.Drawing.Point(4, 26)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(320, 301)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Task Viewer"
        Me.TabPage2.Visible = False
        '
        'cboServiceList
        '
        Me.cboServiceList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.TextHAlign = Infragistics.Win.HAlign.Center
        EditorButton1.Appearance = Appearance1
        EditorButton1.Text = "Set Config"
        Me.cboServiceList.ButtonsRight.Add(EditorButton1)
        Me.cboServiceList.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.cboServiceList.Location = New System.Drawing.Point(0, 0)
        Me.cboServiceList.Name = "cboServiceList"
        Me.cboServiceList.Size = New System.Drawing.Size(320, 21)
        Me.cboServiceList.TabIndex = 8
        Me.cboServiceList.Text = Nothing
        '
        'trvPortals
        '
        Me.trvPortals.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trvPortals.Location = New System.Drawing.Point(0, 26)
        Me.trvPortals.Name = "trvPortals"
        Me.trvPortals.Size = New System.Drawing.Size(320, 274)
        Me.trvPortals.TabIndex = 7
        '
        'tbMain
        '
        Me.tbMain.Items.AddRange(New Object() {Me.chkVerbose, Me.SeparatorTool1, Me.btnAdd, Me.chkEdit, Me.btnDelete})
        Me.tbMain.ItemsImageList = Me.ImageList1
        Me.tbMain.Location = New System.Drawing.Point(0, 0)
        Me.tbMain.Name = "tbMain"
        Me.tbMain.Size = New System.Drawing.Size(328, 26)
        Me.tbMain.TabIndex = 1
        '
        'chkVerbose
        '
        Me.chkVerbose.ImageIndex = 0
        Me.chkVerbose.Text = "Verbose"
        '
        'btnAdd
        '
        Me.btnAdd.ImageIndex = 1
        Me.btnAdd.ShowShortcut = False
        Me.btnAdd.ToolTipText = "Add"
        '
        'chkEdit
        '
        Me.chkEdit.ImageIndex = 2
        Me.chkEdit.ShowShortcut = False
        Me.chkEdit.ToolTipText = "Edit"
        '
        'btnDelete
        '
        Me.btnDelete.ImageIndex = 3
        Me.btnDelete.ShowShortcut = False
        Me.btnDelete.ToolTipText = "Delete"
        '
        'ServiceView
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(328, 357)
        Me.Controls.Add(Me.ServiceView_Fill_Panel)
        Me.KeyPreview = True
        Me.Name = "ServiceView"
        Me.Text = "Portals"
        Me.ServiceView_Fill_Panel.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.grdConfig, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.cboServiceList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
