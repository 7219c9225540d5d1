Partial Class SiteView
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
    Friend WithEvents grdSite As Janus.Windows.GridEX.GridEX
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents optionBar As Janus.Windows.ButtonBar.ButtonBar
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ButtonBarGroup1 As Janus.Windows.ButtonBar.ButtonBarGroup = New Janus.Windows.ButtonBar.ButtonBarGroup()
        Dim ButtonBarItem1 As Janus.Windows.ButtonBar.ButtonBarItem = New Janus.Windows.ButtonBar.ButtonBarItem()
        Dim ButtonBarItem2 As Janus.Windows.ButtonBar.ButtonBarItem = New Janus.Windows.ButtonBar.ButtonBarItem()
        Dim ButtonBarItem3 As Janus.Windows.ButtonBar.ButtonBarItem = New Janus.Windows.ButtonBar.ButtonBarItem()
        Dim ButtonBarItem4 As Janus.Windows.ButtonBar.ButtonBarItem = New Janus.Windows.ButtonBar.ButtonBarItem()
        Dim GridEXLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SiteView))
        Me.grdSite = New Janus.Windows.GridEX.GridEX()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.optionBar = New Janus.Windows.ButtonBar.ButtonBar()
        CType(Me.grdSite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optionBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdSite
        '
        Me.grdSite.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdSite.Cursor = System.Windows.Forms.Cursors.Default
        GridEXLayout1.LayoutString = "<GridEXLayoutData><RootTable><CellLayoutMode>UseColumnSets</CellLayoutMode><Colum" & _
            "nSets Collection=""true""><ColumnSet0 ID=""""><ColumnCount>9</ColumnCount><Positi" & _
            "on>0</Position><ColumnWidth0>163</ColumnWidth0><ColumnWidth1>48</ColumnWidth1><C" & _
            "olumnWidth2>89</ColumnWidth2><ColumnWidth3>163</ColumnWidth3><ColumnWidth4>148</" & _
            "ColumnWidth4><ColumnWidth5>53</ColumnWidth5><ColumnWidth6>156</ColumnWidth6><Col" & _
            "umnWidth7>81</ColumnWidth7><ColumnWidth8>100</ColumnWidth8><EntriesCount>9</Entr" & _
            "iesCount><ColIndex0>0</ColIndex0><Row0>0</Row0><Col0>0</Col0><RowSpan0>1</RowSpa" & _
            "n0><ColSpan0>1</ColSpan0><ColIndex1>1</ColIndex1><Row1>0</Row1><Col1>1</Col1><Ro" & _
            "wSpan1>1</RowSpan1><ColSpan1>1</ColSpan1><ColIndex2>2</ColIndex2><Row2>0</Row2><" & _
            "Col2>5</Col2><RowSpan2>1</RowSpan2><ColSpan2>1</ColSpan2><ColIndex3>3</ColIndex3" & _
            "><Row3>0</Row3><Col3>7</Col3><RowSpan3>1</RowSpan3><ColSpan3>1</ColSpan3><ColInd" & _
            "ex4>4</ColIndex4><Row4>0</Row4><Col4>3</Col4><RowSpan4>1</RowSpan4><ColSpan4>1</" & _
            "ColSpan4><ColIndex5>5</ColIndex5><Row5>0</Row5><Col5>4</Col5><RowSpan5>1</RowSpa" & _
            "n5><ColSpan5>1</ColSpan5><ColIndex6>6</ColIndex6><Row6>0</Row6><Col6>6</Col6><Ro" & _
            "wSpan6>1</RowSpan6><ColSpan6>1</ColSpan6><ColIndex7>7</ColIndex7><Row7>0</Row7><" & _
            "Col7>8</Col7><RowSpan7>1</RowSpan7><ColSpan7>1</ColSpan7><ColIndex8>11</ColIndex" & _
            "8><Row8>0</Row8><Col8>2</Col8><RowSpan8>1</RowSpan8><ColSpan8>1</ColSpan8></Colu" & _
            "mnSet0><ColumnSet1 ID=""""><Caption>Specific Page Load</Caption><HeaderAlignment>" & _
            "Center</HeaderAlignment><Position>1</Position><ColumnWidth0>100</ColumnWidth0><Col" & _
            "umnWidth1>100</ColumnWidth1><EntriesCount>2</EntriesCount><ColIndex0>9</ColIndex0" & _
            "><Row0>0</Row0><Col0>0</Col0><RowSpan0>1</RowSpan0><ColSpan0>1</ColSpan0><ColInd" & _
            "ex1>10</ColIndex1><Row1>0</Row1><Col1>1</Col1><RowSpan1>1</RowSpan1><ColSpan1>1<" & _
            "/ColSpan1></ColumnSet1></ColumnSets><Columns Collection=""true""><Column0 ID=""Na" & _
            "me""><Caption>Request URL</Caption><DataMember>Name</DataMember><Key>Name</Key><P" & _
            "osition>0</Position><Width>163</Width></Column0><Column1 ID=""Port""><Caption>Por" & _
            "t</Caption><DataMember>Port</DataMember><HeaderAlignment>Center</HeaderAlignment>" & _
            "<Key>Port</Key><Position>1</Position><Width>48</Width><UpDownMaximum>0</UpDownMa" & _
            "ximum></Column1><Column2 ID=""Redirect""><Caption>Redirect</Caption><ColumnType>C" & _
            "heckBox</ColumnType><DataMember>Redirect</DataMember><EditType>CheckBox</EditTyp" & _
            "e><HeaderAlignment>Center</HeaderAlignment><Key>Redirect</Key><Position>2</Posit" & _
            "ion><TextAlignment>Center</TextAlignment><Width>53</Width></Column2><Column3 ID=" & _
            """PortalID""><Caption>Portal</Caption><DataMember>PortalID</DataMember><DefaultGr" & _
            "oupPrefix>Portal:</DefaultGroupPrefix><HeaderAlignment>Center</HeaderAlignment><" & _
            "Key>PortalID</Key><Position>3</Position><TextAlignment>Center</TextAlignment><Wi" & _
            "dth>81</Width></Column3><Column4 ID=""Address""><Caption>Web Address</Caption><D" & _
            "ataMember>Address</DataMember><Key>Address</Key><Position>4</Position><Width>163" & _
            "</Width></Column4><Column5 ID=""SecureAddress""><Caption>Secure Address</Caption>" & _
            "<DataMember>SecureAddress</DataMember><Key>SecureAddress</Key><Position>5</Posit" & _
            "ion><Width>148</Width></Column5><Column6 ID=""CustomAddress""><Caption>Custom Add" & _
            "ress</Caption><DataMember>CustomAddress</DataMember><Key>CustomAddress</Key><Posi" & _
            "tion>6</Position><Width>156</Width></Column6><Column7 ID=""HubID""><Caption>Hub I" & _
            "D</Caption><DataMember>HubID</DataMember><EditType>ValueListUpDownCombo</EditType" & _
            "><HeaderAlignment>Center</HeaderAlignment><Key>HubID</Key><Position>7</Position>" & _
            "<TextAlignment>Center</TextAlignment><HasValueList>True</HasValueList></Column7><" & _
            "Column8 ID=""HiddenName""><DataMember>HiddenName</DataMember><Key>HiddenName</Key" & _
            "><Position>8</Position><Visible>False</Visible></Column8><Column9 ID=""ElementsI" & _
            "D""><ButtonStyle>DownArrow</ButtonStyle><Caption>ElementsID</Caption><DataMember>" & _
            "ElementsID</DataMember><EditType>NoEdit</EditType><Key>ElementsID</Key><Position>" & _
            "9</Position></Column9><Column10 ID=""TabID""><ButtonStyle>DownArrow</ButtonStyle>" & _
            "<Caption>TabID</Caption><DataMember>TabID</DataMember><EditType>NoEdit</EditType>" & _
            "<Key>TabID</Key><Position>10</Position></Column10><Column11 ID=""Mobile""><Captio" & _
            "n>Mobile Support</Caption><ColumnType>CheckBox</ColumnType><DataMember>Mobile</D" & _
            "ataMember><EditType>CheckBox</EditType><HeaderAlignment>Center</HeaderAlignment><" & _
            "Key>Mobile</Key><Position>11</Position><Width>89</Width></Column11></Columns><Co" & _
            "lumnSetRowCount>1</ColumnSetRowCount><GroupCondition ID="""" /><NewRowPosition>To" & _
            "pRow</NewRowPosition><SortKeys Collection=""true""><SortKey0 ID=""SortKey0""><ColI" & _
            "ndex>0</ColIndex><SortOrder>Descending</SortOrder></SortKey0></SortKeys></RootTab" & _
            "le></GridEXLayoutData>"
        Me.grdSite.DesignTimeLayout = GridEXLayout1
        Me.grdSite.EditorsControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.grdSite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdSite.Location = New System.Drawing.Point(64, 0)
        Me.grdSite.Name = "grdSite"
        Me.grdSite.Size = New System.Drawing.Size(272, 264)
        Me.grdSite.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'optionBar
        '
        Me.optionBar.Alpha = 255
        Me.optionBar.BackColor = System.Drawing.SystemColors.Control
        Me.optionBar.Dock = System.Windows.Forms.DockStyle.Left
        Me.optionBar.ForeColor = System.Drawing.SystemColors.ControlText
        ButtonBarItem1.Key = "siteAdd"
        ButtonBarItem1.LargeImageIndex = 0
        ButtonBarItem1.SmallImageIndex = 0
        ButtonBarItem1.Text = "Add"
        ButtonBarItem2.Key = "siteEdit"
        ButtonBarItem2.LargeImageIndex = 1
        ButtonBarItem2.SmallImageIndex = 1
        ButtonBarItem2.Text = "Edit"
        ButtonBarItem3.Key = "siteSave"
        ButtonBarItem3.LargeImageIndex = 3
        ButtonBarItem3.SmallImageIndex = 3
        ButtonBarItem3.Text = "Save"
        ButtonBarItem4.Key = "siteDelete"
        ButtonBarItem4.LargeImageIndex = 4
        ButtonBarItem4.SmallImageIndex = 4
        ButtonBarItem4.Text = "Delete"
        ButtonBarGroup1.Items.AddRange(New Janus.Windows.ButtonBar.ButtonBarItem() {ButtonBarItem1, ButtonBarItem2, ButtonBarItem3, ButtonBarItem4})
        ButtonBarGroup1.Key = "grpOptions"
        Me.optionBar.Groups.AddRange(New Janus.Windows.ButtonBar.ButtonBarGroup() {ButtonBarGroup1})
        Me.optionBar.KeepSelection = False
        Me.optionBar.LargeImageList = Me.ImageList1
        Me.optionBar.LargeImageSize = New System.Drawing.Size(16, 16)
        Me.optionBar.Location = New System.Drawing.Point(0, 0)
        Me.optionBar.Name = "optionBar"
        Me.optionBar.OwnerDrawnArea = Janus.Windows.ButtonBar.OwnerDrawnArea.ControlAreas
        Me.optionBar.ScrollLocation = Janus.Windows.ButtonBar.ScrollLocation.Color
        Me.optionBar.SelectionArea = Janus.Windows.ButtonBar.SelectionArea.Item
        Me.optionBar.Size = New System.Drawing.Size(64, 264)
        Me.optionBar.SmallImageList = Me.ImageList1
        Me.optionBar.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.optionBar.TabIndex = 1
        Me.optionBar.Text = "ButtonBar1"
        '
        'SiteView
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(336, 264)
        Me.Controls.Add(Me.optionBar)
        Me.Controls.Add(Me.grdSite)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "SiteView"
        CType(Me.grdSite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optionBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
