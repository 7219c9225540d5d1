Namespace Support.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserSelect
    Inherits BaseControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents tabUser As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents userGrid As System.Windows.Forms.PropertyGrid
    Friend WithEvents lblSearchTitle As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cboTypes As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents grpName As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents lsvNames As System.Windows.Forms.ListView
    Friend WithEvents picNames As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents grpEmail As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents cmdSave As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cboSearch As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cmdSelect As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdAdd As Infragistics.Win.Misc.UltraButton
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim EditorButton1 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("Find")
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(UserSelect))
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.cmdSelect = New Infragistics.Win.Misc.UltraButton
        Me.cmdAdd = New Infragistics.Win.Misc.UltraButton
        Me.grpName = New Infragistics.Win.Misc.UltraGroupBox
        Me.lsvNames = New System.Windows.Forms.ListView
        Me.cboTypes = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.picNames = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        Me.grpEmail = New Infragistics.Win.Misc.UltraGroupBox
        Me.cboSearch = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.cmdSave = New Infragistics.Win.Misc.UltraButton
        Me.userGrid = New System.Windows.Forms.PropertyGrid
        Me.tabUser = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.lblSearchTitle = New Infragistics.Win.Misc.UltraLabel
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.grpName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpName.SuspendLayout()
        CType(Me.cboTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpEmail.SuspendLayout()
        CType(Me.cboSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.tabUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabUser.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.cmdSelect)
        Me.UltraTabPageControl1.Controls.Add(Me.cmdAdd)
        Me.UltraTabPageControl1.Controls.Add(Me.grpName)
        Me.UltraTabPageControl1.Controls.Add(Me.grpEmail)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(2, 21)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(236, 401)
        '
        'cmdSelect
        '
        Me.cmdSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelect.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelect.ButtonStyle = CType(2, Infragistics.Win.UIElementButtonStyle)
        Me.cmdSelect.Location = New System.Drawing.Point(144, 72)
        Me.cmdSelect.Name = "cmdSelect"
        Me.cmdSelect.Size = New System.Drawing.Size(80, 24)
        Me.cmdSelect.TabIndex = 82
        Me.cmdSelect.Text = "Select"
        '
        'cmdAdd
        '
        Me.cmdAdd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdd.ButtonStyle = CType(2, Infragistics.Win.UIElementButtonStyle)
        Me.cmdAdd.Location = New System.Drawing.Point(16, 72)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(80, 24)
        Me.cmdAdd.TabIndex = 81
        Me.cmdAdd.Text = "Add"
        '
        'grpName
        '
        Me.grpName.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpName.BackColor = System.Drawing.Color.Transparent
        Me.grpName.Controls.Add(Me.lsvNames)
        Me.grpName.Controls.Add(Me.cboTypes)
        Me.grpName.Controls.Add(Me.picNames)
        Me.grpName.Location = New System.Drawing.Point(8, 104)
        Me.grpName.Name = "grpName"
        Me.grpName.Size = New System.Drawing.Size(224, 296)
        Me.grpName.SupportThemes = False
        Me.grpName.TabIndex = 80
        Me.grpName.Text = "Search by Name"
        '
        'lsvNames
        '
        Me.lsvNames.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lsvNames.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsvNames.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsvNames.FullRowSelect = True
        Me.lsvNames.GridLines = True
        Me.lsvNames.Location = New System.Drawing.Point(10, 61)
        Me.lsvNames.Name = "lsvNames"
        Me.lsvNames.Size = New System.Drawing.Size(204, 225)
        Me.lsvNames.TabIndex = 76
        Me.lsvNames.View = System.Windows.Forms.View.Details
        '
        'cboTypes
        '
        Me.cboTypes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTypes.BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle)
        Appearance1.Image = CType(resources.GetObject("Appearance1.Image"), Object)
        EditorButton1.Appearance = Appearance1
        EditorButton1.Key = "Find"
        EditorButton1.Text = ""
        Me.cboTypes.ButtonsRight.Add(EditorButton1)
        Me.cboTypes.ButtonStyle = CType(8, Infragistics.Win.UIElementButtonStyle)
        Me.cboTypes.HasMRUList = True
        Me.cboTypes.Location = New System.Drawing.Point(8, 27)
        Me.cboTypes.Name = "cboTypes"
        Me.cboTypes.NullText = "enter a name and press find -->"
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboTypes.NullTextAppearance = Appearance2
        Me.cboTypes.Size = New System.Drawing.Size(208, 22)
        Me.cboTypes.TabIndex = 75
        '
        'picNames
        '
        Me.picNames.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picNames.BorderShadowColor = System.Drawing.Color.Empty
        Me.picNames.BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.picNames.Location = New System.Drawing.Point(8, 59)
        Me.picNames.Name = "picNames"
        Me.picNames.Size = New System.Drawing.Size(208, 229)
        Me.picNames.TabIndex = 73
        '
        'grpEmail
        '
        Me.grpEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpEmail.BackColor = System.Drawing.Color.Transparent
        Me.grpEmail.Controls.Add(Me.cboSearch)
        Me.grpEmail.Location = New System.Drawing.Point(8, 8)
        Me.grpEmail.Name = "grpEmail"
        Me.grpEmail.Size = New System.Drawing.Size(224, 56)
        Me.grpEmail.SupportThemes = False
        Me.grpEmail.TabIndex = 79
        Me.grpEmail.Text = "Select | Add by email"
        '
        'cboSearch
        '
        Me.cboSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSearch.AutoComplete = True
        Me.cboSearch.BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle)
        Me.cboSearch.ButtonStyle = CType(6, Infragistics.Win.UIElementButtonStyle)
        Me.cboSearch.Location = New System.Drawing.Point(8, 27)
        Me.cboSearch.Name = "cboSearch"
        Me.cboSearch.NullText = "select a email"
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboSearch.NullTextAppearance = Appearance3
        Me.cboSearch.Size = New System.Drawing.Size(208, 22)
        Me.cboSearch.TabIndex = 71
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.cmdSave)
        Me.UltraTabPageControl2.Controls.Add(Me.userGrid)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(236, 401)
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.ButtonStyle = CType(2, Infragistics.Win.UIElementButtonStyle)
        Me.cmdSave.Location = New System.Drawing.Point(144, 8)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(80, 24)
        Me.cmdSave.TabIndex = 1
        Me.cmdSave.Text = "Save"
        '
        'userGrid
        '
        Me.userGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.userGrid.CommandsBackColor = System.Drawing.SystemColors.Window
        Me.userGrid.CommandsVisibleIfAvailable = True
        Me.userGrid.LargeButtons = False
        Me.userGrid.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.userGrid.Location = New System.Drawing.Point(0, 38)
        Me.userGrid.Name = "userGrid"
        Me.userGrid.Size = New System.Drawing.Size(236, 363)
        Me.userGrid.TabIndex = 0
        Me.userGrid.Text = "PropertyGrid"
        Me.userGrid.ToolbarVisible = False
        Me.userGrid.ViewBackColor = System.Drawing.SystemColors.Window
        Me.userGrid.ViewForeColor = System.Drawing.SystemColors.WindowText
        '
        'tabUser
        '
        Me.tabUser.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabUser.BackColor = System.Drawing.SystemColors.Control
        Me.tabUser.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabUser.Controls.Add(Me.UltraTabPageControl1)
        Me.tabUser.Controls.Add(Me.UltraTabPageControl2)
        Me.tabUser.FlatMode = True
        Me.tabUser.Location = New System.Drawing.Point(0, 40)
        Me.tabUser.Name = "tabUser"
        Me.tabUser.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tabUser.Size = New System.Drawing.Size(240, 424)
        Appearance4.BackColor = System.Drawing.SystemColors.Window
        Me.tabUser.TabHeaderAreaAppearance = Appearance4
        Me.tabUser.TabIndex = 0
        Appearance5.Image = CType(resources.GetObject("Appearance5.Image"), Object)
        UltraTab1.Appearance = Appearance5
        UltraTab1.Key = "Search"
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Search"
        Appearance6.Image = CType(resources.GetObject("Appearance6.Image"), Object)
        UltraTab2.Appearance = Appearance6
        UltraTab2.Key = "Modify"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "Modify"
        Me.tabUser.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        Me.tabUser.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(236, 401)
        '
        'lblSearchTitle
        '
        Me.lblSearchTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance7.Image = CType(resources.GetObject("Appearance7.Image"), Object)
        Appearance7.TextVAlign = Infragistics.Win.VAlign.Middle
        Me.lblSearchTitle.Appearance = Appearance7
        Me.lblSearchTitle.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearchTitle.ImageSize = New System.Drawing.Size(24, 24)
        Me.lblSearchTitle.Location = New System.Drawing.Point(8, 8)
        Me.lblSearchTitle.Name = "lblSearchTitle"
        Me.lblSearchTitle.Size = New System.Drawing.Size(224, 24)
        Me.lblSearchTitle.TabIndex = 66
        Me.lblSearchTitle.Text = "User Assistant"
        '
        'addUser
        '
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.lblSearchTitle)
        Me.Controls.Add(Me.tabUser)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "addUser"
        Me.Size = New System.Drawing.Size(240, 464)
        Me.UltraTabPageControl1.ResumeLayout(False)
        CType(Me.grpName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpName.ResumeLayout(False)
        CType(Me.cboTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpEmail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpEmail.ResumeLayout(False)
        CType(Me.cboSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        CType(Me.tabUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabUser.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
