Partial Class Editor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Formatting As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("Formatting")
        Dim tlSave As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("save")
        Dim tlBold As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("bold", "")
        Dim tlItalic As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("italics", "")
        Dim tlUnderline As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("underline", "")
        Dim tlStrike As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("strike")
        Dim tlSubScript As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("subscript")
        Dim tlSuperScript As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("superscript")
        Dim tlForeColor As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("forecolor")
        Dim tlBackColor As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("backcolor")
        Dim tlLtJustify As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("left")
        Dim tlCtJustify As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("center")
        Dim tlRtJustify As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("right")
        Dim tlFtJustify As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("justified")
        Dim tlNoneJustify As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("none")
        Dim tlNbrList As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ol")
        Dim tlBulList As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ul")
        Dim tlIndentIn As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("indent")
        Dim tlIndentOut As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("outdent")
        Dim tlUndo As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Undo")
        Dim tlRedo As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Redo")
        Dim Toolbar As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("Details")
        Dim tlHyperLink As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("link")
        Dim tlUnlink As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("unlink")
        Dim tlFontName As Infragistics.Win.UltraWinToolbars.ComboBoxTool = New Infragistics.Win.UltraWinToolbars.ComboBoxTool("font")
        Dim tlFontSize As Infragistics.Win.UltraWinToolbars.ComboBoxTool = New Infragistics.Win.UltraWinToolbars.ComboBoxTool("size")
        Dim tlParagraph As Infragistics.Win.UltraWinToolbars.ComboBoxTool = New Infragistics.Win.UltraWinToolbars.ComboBoxTool("paragraph")
        Dim tlBreak As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("break")
        Dim Formatting1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("Table")
        Dim tlTable As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("table")
        Dim tlBorders As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("borders", "")
        Dim tlInsertRow As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("insertrow")
        Dim tlInsertCol As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("insertcol")
        Dim tlDeleteRow As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("deleterow")
        Dim tlDeleteCol As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("deletecol")
        Dim tlMerge As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("merge")
        Dim tlMergeLeft As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mergeleft")
        Dim tlMergeRight As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mergeright")
        Dim tlMergeUp As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mergeup")
        Dim tlMergeDown As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mergedown")
        Dim tlStrike1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("strike")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Editor))
        Dim tlSub As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("subscript")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim cboFontSize As Infragistics.Win.UltraWinToolbars.ComboBoxTool = New Infragistics.Win.UltraWinToolbars.ComboBoxTool("size")
        Dim ValueList1 As Infragistics.Win.ValueList = New Infragistics.Win.ValueList(0)
        Dim ValueListItem0 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim tlParagraph1 As Infragistics.Win.UltraWinToolbars.ComboBoxTool = New Infragistics.Win.UltraWinToolbars.ComboBoxTool("paragraph")
        Dim ValueList2 As Infragistics.Win.ValueList = New Infragistics.Win.ValueList(0)
        Dim ValueListItem08 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem09 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem10 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem11 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem12 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem13 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem14 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem15 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem16 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem17 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem18 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem19 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem20 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim tlHyperLink1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("link")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlLtJustify1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("left")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlCtJustify1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("center")
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlRtJustify1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("right")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlBorders1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("borders", "")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlBold1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("bold", "")
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlItalic1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("italics", "")
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlUnderline1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("underline", "")
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlTable1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("table")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlNbrList1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ol")
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlBulList1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ul")
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlMerge1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("merge")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlNonejustify1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("none")
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlFtJustify1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("justified")
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlIndentIn1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("indent")
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlIndentOut1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("outdent")
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlInsertRow1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("insertrow")
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlInsertCol1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("insertcol")
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlDeleteRow1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("deleterow")
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlMergeLeft1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mergeleft")
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlMergeRight1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mergeright")
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlMergeUp1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mergeup")
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlMergeDown1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mergedown")
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlDeleteCol1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("deletecol")
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlUnlink1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("unlink")
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlSuperScript1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("superscript")
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlSave1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("save")
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlBreak1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("break")
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim cboFontName As Infragistics.Win.UltraWinToolbars.ComboBoxTool = New Infragistics.Win.UltraWinToolbars.ComboBoxTool("font")
        Dim ValueList3 As Infragistics.Win.ValueList = New Infragistics.Win.ValueList(0)
        Dim ValueListItem21 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem22 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem23 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem24 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem25 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem26 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim tlUndo1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Undo")
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlRedo1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Redo")
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim tlForeColor1 As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("forecolor")
        Dim tlBackColor1 As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = New Infragistics.Win.UltraWinToolbars.PopupColorPickerTool("backcolor")
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraStatusPanel1 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim UltraStatusPanel2 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim UltraStatusPanel3 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim UltraStatusPanel4 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim UltraStatusPanel5 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim UltraStatusPanel6 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim UltraStatusPanel7 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Me.pageDesign = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.htmlEditor = New Comzept.Genesis.NetRix.HtmlEditor
        Me.pageCode = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.txtCode = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.pagePreview = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.htmlPreview = New Comzept.Genesis.NetRix.HtmlEditor
        Me.cmdRevert = New Infragistics.Win.Misc.UltraButton
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton
        Me.tbMain = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.UserControl1_Fill_Panel = New System.Windows.Forms.Panel
        Me.tabMain = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.sbMain = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar
        Me._Editor_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._Editor_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._Editor_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._Editor_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.pageDesign.SuspendLayout()
        Me.pageCode.SuspendLayout()
        CType(Me.txtCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagePreview.SuspendLayout()
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UserControl1_Fill_Panel.SuspendLayout()
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMain.SuspendLayout()
        Me.sbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pageDesign
        '
        Me.pageDesign.Controls.Add(Me.htmlEditor)
        Me.pageDesign.Location = New System.Drawing.Point(1, 1)
        Me.pageDesign.Name = "pageDesign"
        Me.pageDesign.Size = New System.Drawing.Size(350, 214)
        '
        'htmlEditor
        '
        Me.htmlEditor.AllowDrop = True
        Me.htmlEditor.AutoUrlModeEnabled = True
        Me.htmlEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.htmlEditor.FlatScrollBars = True
        Me.htmlEditor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.htmlEditor.IsFileBasedDocument = True
        Me.htmlEditor.Location = New System.Drawing.Point(0, 0)
        Me.htmlEditor.Name = "htmlEditor"
        Me.htmlEditor.Size = New System.Drawing.Size(350, 214)
        Me.htmlEditor.TabIndex = 0
        '
        'pageCode
        '
        Me.pageCode.Controls.Add(Me.txtCode)
        Me.pageCode.Location = New System.Drawing.Point(-10000, -10000)
        Me.pageCode.Name = "pageCode"
        Me.pageCode.Size = New System.Drawing.Size(350, 214)
        '
        'txtCode
        '
        Me.txtCode.AcceptsReturn = True
        Me.txtCode.AcceptsTab = True
        Me.txtCode.AllowDrop = True
        Me.txtCode.AlwaysInEditMode = True
        Me.txtCode.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.txtCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCode.Location = New System.Drawing.Point(0, 0)
        Me.txtCode.Multiline = True
        Me.txtCode.Name = "txtCode"
        Me.txtCode.NullText = "No code present"
        Appearance1.ForeColor = System.Drawing.SystemColors.GrayText
        Appearance1.TextHAlign = Infragistics.Win.HAlign.Center
        Appearance1.TextVAlign = Infragistics.Win.VAlign.Middle
        Me.txtCode.NullTextAppearance = Appearance1
        Me.txtCode.Scrollbars = System.Windows.Forms.ScrollBars.Both
        Me.txtCode.Size = New System.Drawing.Size(350, 214)
        Me.txtCode.TabIndex = 0
        Me.txtCode.WordWrap = False
        '
        'pagePreview
        '
        Me.pagePreview.Controls.Add(Me.htmlPreview)
        Me.pagePreview.Location = New System.Drawing.Point(-10000, -10000)
        Me.pagePreview.Name = "pagePreview"
        Me.pagePreview.Size = New System.Drawing.Size(350, 214)
        '
        'htmlPreview
        '
        Me.htmlPreview.DesignModeEnabled = False
        Me.htmlPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.htmlPreview.FlatScrollBars = True
        Me.htmlPreview.IsFileBasedDocument = True
        Me.htmlPreview.Location = New System.Drawing.Point(0, 0)
        Me.htmlPreview.Name = "htmlPreview"
        Me.htmlPreview.Size = New System.Drawing.Size(350, 214)
        Me.htmlPreview.TabIndex = 0
        '
        'cmdRevert
        '
        Me.cmdRevert.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat
        Me.cmdRevert.Location = New System.Drawing.Point(170, 4)
        Me.cmdRevert.Name = "cmdRevert"
        Me.cmdRevert.Size = New System.Drawing.Size(56, 18)
        Me.cmdRevert.TabIndex = 3
        Me.cmdRevert.Text = "Revert"
        '
        'cmdCancel
        '
        Me.cmdCancel.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat
        Me.cmdCancel.Location = New System.Drawing.Point(232, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(56, 18)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat
        Me.cmdOK.Location = New System.Drawing.Point(294, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(56, 18)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "&OK"
        '
        'tbMain
        '
        Me.tbMain.DesignerFlags = 1
        Me.tbMain.DockWithinContainer = Me
        Me.tbMain.ShowFullMenusDelay = 500
        Me.tbMain.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2000
        Formatting.DockedColumn = 0
        Formatting.DockedRow = 0
        Formatting.Text = "Formatting"
        tlBold.InstanceProps.IsFirstInGroup = True
        tlStrike.InstanceProps.IsFirstInGroup = True
        tlForeColor.InstanceProps.IsFirstInGroup = True
        tlLtJustify.InstanceProps.IsFirstInGroup = True
        tlNbrList.InstanceProps.IsFirstInGroup = True
        tlUndo.InstanceProps.IsFirstInGroup = True
        Formatting.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {tlSave, tlBold, tlItalic, tlUnderline, tlStrike, tlSubScript, tlSuperScript, tlForeColor, tlBackColor, tlLtJustify, tlCtJustify, tlRtJustify, tlFtJustify, tlNoneJustify, tlNbrList, tlBulList, tlIndentIn, tlIndentOut, tlUndo, tlRedo})
        Formatting.Visible = False
        Toolbar.DockedColumn = 0
        Toolbar.DockedRow = 0
        Toolbar.Text = "Details"
        tlHyperLink.InstanceProps.IsFirstInGroup = True
        tlFontName.InstanceProps.IsFirstInGroup = True
        tlFontName.InstanceProps.Width = 93
        tlFontSize.InstanceProps.Width = 72
        tlParagraph.InstanceProps.Width = 78
        Toolbar.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {tlHyperLink, tlUnlink, tlFontName, tlFontSize, tlParagraph, tlBreak})
        Formatting1.DockedColumn = 0
        Formatting1.DockedRow = 1
        Formatting1.Text = "Table"
        tlInsertRow.InstanceProps.IsFirstInGroup = True
        tlDeleteRow.InstanceProps.IsFirstInGroup = True
        tlMerge.InstanceProps.IsFirstInGroup = True
        Formatting1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {tlTable, tlBorders, tlInsertRow, tlInsertCol, tlDeleteRow, tlDeleteCol, tlMerge, tlMergeLeft, tlMergeRight, tlMergeUp, tlMergeDown})
        Me.tbMain.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {Formatting, Toolbar, Formatting1})
        Appearance2.Image = CType(resources.GetObject("Appearance2.Image"), Object)
        tlStrike1.SharedProps.AppearancesSmall.Appearance = Appearance2
        tlStrike1.SharedProps.Caption = "Strike Through"
        Appearance3.Image = CType(resources.GetObject("Appearance3.Image"), Object)
        tlSub.SharedProps.AppearancesSmall.Appearance = Appearance3
        tlSub.SharedProps.Caption = "SubScript"
        cboFontSize.SharedProps.Caption = "Size"
        cboFontSize.Text = "0 (? pt)"
        ValueList1.DropDownListMinWidth = 0
        ValueListItem0.DataValue = "0 (? pt)"
        ValueListItem0.DisplayText = ""
        ValueListItem1.DataValue = "1 (8 pt)"
        ValueListItem1.DisplayText = ""
        ValueListItem2.DataValue = "2 (10 pt)"
        ValueListItem3.DataValue = "3 (12 pt)"
        ValueListItem4.DataValue = "4 (14 pt)"
        ValueListItem5.DataValue = "5 (18 pt)"
        ValueListItem6.DataValue = "6 (24 pt)"
        ValueListItem7.DataValue = "7 (36 pt)"
        ValueListItem7.DisplayText = ""
        ValueList1.ValueListItems.Add(ValueListItem0)
        ValueList1.ValueListItems.Add(ValueListItem1)
        ValueList1.ValueListItems.Add(ValueListItem2)
        ValueList1.ValueListItems.Add(ValueListItem3)
        ValueList1.ValueListItems.Add(ValueListItem4)
        ValueList1.ValueListItems.Add(ValueListItem5)
        ValueList1.ValueListItems.Add(ValueListItem6)
        ValueList1.ValueListItems.Add(ValueListItem7)
        cboFontSize.ValueList = ValueList1
        tlParagraph1.SharedProps.Caption = "Paragraph"
        ValueList2.DropDownListMinWidth = 0
        ValueListItem08.DataValue = ""
        ValueListItem08.DisplayText = "Normal"
        ValueListItem09.DataValue = "Heading1"
        ValueListItem09.DisplayText = "Heading 1"
        ValueListItem10.DataValue = "Heading2"
        ValueListItem10.DisplayText = "Heading 2"
        ValueListItem11.DataValue = "Heading3"
        ValueListItem11.DisplayText = "Heading 3"
        ValueListItem12.DataValue = "Heading4"
        ValueListItem12.DisplayText = "Heading 4"
        ValueListItem13.DataValue = "Heading5"
        ValueListItem13.DisplayText = "Heading 5"
        ValueListItem14.DataValue = "Heading6"
        ValueListItem14.DisplayText = "Heading 6"
        ValueListItem15.DataValue = "Address"
        ValueListItem15.DisplayText = "Address"
        ValueListItem16.DataValue = "OrderedList"
        ValueListItem16.DisplayText = "Ordered List"
        ValueListItem17.DataValue = "UnorderedList"
        ValueListItem17.DisplayText = "Unordered List"
        ValueListItem18.DataValue = "pre"
        ValueListItem18.DisplayText = "Formatted"
        ValueListItem19.DataValue = "Definition"
        ValueListItem19.DisplayText = "Definition"
        ValueListItem20.DataValue = "DefinitionTerm"
        ValueListItem20.DisplayText = "Definition Term"
        ValueList2.ValueListItems.Add(ValueListItem08)
        ValueList2.ValueListItems.Add(ValueListItem09)
        ValueList2.ValueListItems.Add(ValueListItem10)
        ValueList2.ValueListItems.Add(ValueListItem11)
        ValueList2.ValueListItems.Add(ValueListItem12)
        ValueList2.ValueListItems.Add(ValueListItem13)
        ValueList2.ValueListItems.Add(ValueListItem14)
        ValueList2.ValueListItems.Add(ValueListItem15)
        ValueList2.ValueListItems.Add(ValueListItem16)
        ValueList2.ValueListItems.Add(ValueListItem17)
        ValueList2.ValueListItems.Add(ValueListItem18)
        ValueList2.ValueListItems.Add(ValueListItem19)
        ValueList2.ValueListItems.Add(ValueListItem20)
        tlParagraph1.ValueList = ValueList2
        Appearance4.Image = CType(resources.GetObject("Appearance4.Image"), Object)
        tlHyperLink1.SharedProps.AppearancesSmall.Appearance = Appearance4
        tlHyperLink1.SharedProps.Caption = "Link"
        Appearance5.Image = CType(resources.GetObject("Appearance5.Image"), Object)
        tlLtJustify1.SharedProps.AppearancesSmall.Appearance = Appearance5
        tlLtJustify1.SharedProps.Caption = "Left"
        Appearance6.Image = CType(resources.GetObject("Appearance6.Image"), Object)
        tlCtJustify1.SharedProps.AppearancesSmall.Appearance = Appearance6
        tlCtJustify1.SharedProps.Caption = "Center"
        Appearance7.Image = CType(resources.GetObject("Appearance7.Image"), Object)
        tlRtJustify1.SharedProps.AppearancesSmall.Appearance = Appearance7
        tlRtJustify1.SharedProps.Caption = "Right"
        Appearance8.Image = CType(resources.GetObject("Appearance8.Image"), Object)
        tlBorders1.SharedProps.AppearancesSmall.Appearance = Appearance8
        tlBorders1.SharedProps.Caption = "Borders"
        Appearance9.Image = CType(resources.GetObject("Appearance9.Image"), Object)
        tlBold1.SharedProps.AppearancesSmall.Appearance = Appearance9
        tlBold1.SharedProps.Caption = "Bold"
        Appearance10.Image = CType(resources.GetObject("Appearance10.Image"), Object)
        tlItalic1.SharedProps.AppearancesSmall.Appearance = Appearance10
        tlItalic1.SharedProps.Caption = "Italics"
        Appearance11.Image = CType(resources.GetObject("Appearance11.Image"), Object)
        tlUnderline1.SharedProps.AppearancesSmall.Appearance = Appearance11
        tlUnderline1.SharedProps.Caption = "Underline"
        Appearance12.Image = CType(resources.GetObject("Appearance12.Image"), Object)
        tlTable1.SharedProps.AppearancesSmall.Appearance = Appearance12
        tlTable1.SharedProps.Caption = "Table"
        Appearance13.Image = CType(resources.GetObject("Appearance13.Image"), Object)
        tlNbrList1.SharedProps.AppearancesSmall.Appearance = Appearance13
        tlNbrList1.SharedProps.Caption = "Ordered List"
        Appearance14.Image = CType(resources.GetObject("Appearance14.Image"), Object)
        tlBulList1.SharedProps.AppearancesSmall.Appearance = Appearance14
        tlBulList1.SharedProps.Caption = "Unordered List"
        Appearance15.Image = CType(resources.GetObject("Appearance15.Image"), Object)
        tlMerge1.SharedProps.AppearancesSmall.Appearance = Appearance15
        tlMerge1.SharedProps.Caption = "Merge"
        Appearance16.Image = CType(resources.GetObject("Appearance16.Image"), Object)
        tlNonejustify1.SharedProps.AppearancesSmall.Appearance = Appearance16
        tlNonejustify1.SharedProps.Caption = "None"
        Appearance17.Image = CType(resources.GetObject("Appearance17.Image"), Object)
        tlFtJustify1.SharedProps.AppearancesSmall.Appearance = Appearance17
        tlFtJustify1.SharedProps.Caption = "Justified"
        Appearance18.Image = CType(resources.GetObject("Appearance18.Image"), Object)
        tlIndentIn1.SharedProps.AppearancesSmall.Appearance = Appearance18
        tlIndentIn1.SharedProps.Caption = "Indent"
        Appearance19.Image = CType(resources.GetObject("Appearance19.Image"), Object)
        tlIndentOut1.SharedProps.AppearancesSmall.Appearance = Appearance19
        tlIndentOut1.SharedProps.Caption = "Outdent"
        Appearance20.Image = CType(resources.GetObject("Appearance20.Image"), Object)
        tlInsertRow1.SharedProps.AppearancesSmall.Appearance = Appearance20
        tlInsertRow1.SharedProps.Caption = "Insert Row"
        Appearance21.Image = CType(resources.GetObject("Appearance21.Image"), Object)
        tlInsertCol1.SharedProps.AppearancesSmall.Appearance = Appearance21
        tlInsertCol1.SharedProps.Caption = "Insert Column"
        Appearance22.Image = CType(resources.GetObject("Appearance22.Image"), Object)
        tlDeleteRow1.SharedProps.AppearancesSmall.Appearance = Appearance22
        tlDeleteRow1.SharedProps.Caption = "Delete Row"
        Appearance23.Image = CType(resources.GetObject("Appearance23.Image"), Object)
        tlMergeLeft1.SharedProps.AppearancesSmall.Appearance = Appearance23
        tlMergeLeft1.SharedProps.Caption = "Merge Left"
        Appearance24.Image = CType(resources.GetObject("Appearance24.Image"), Object)
        tlMergeRight1.SharedProps.AppearancesSmall.Appearance = Appearance24
        tlMergeRight1.SharedProps.Caption = "Merge Right"
        Appearance25.Image = CType(resources.GetObject("Appearance25.Image"), Object)
        tlMergeUp1.SharedProps.AppearancesSmall.Appearance = Appearance25
        tlMergeUp1.SharedProps.Caption = "Merge Up"
        Appearance26.Image = CType(resources.GetObject("Appearance26.Image"), Object)
        tlMergeDown1.SharedProps.AppearancesSmall.Appearance = Appearance26
        tlMergeDown1.SharedProps.Caption = "Merge Down"
        Appearance27.Image = CType(resources.GetObject("Appearance27.Image"), Object)
        tlDeleteCol1.SharedProps.AppearancesSmall.Appearance = Appearance27
        tlDeleteCol1.SharedProps.Caption = "Delete Column"
        Appearance28.Image = CType(resources.GetObject("Appearance28.Image"), Object)
        tlUnlink1.SharedProps.AppearancesSmall.Appearance = Appearance28
        tlUnlink1.SharedProps.Caption = "Unlink"
        Appearance29.Image = CType(resources.GetObject("Appearance29.Image"), Object)
        tlSuperScript1.SharedProps.AppearancesSmall.Appearance = Appearance29
        tlSuperScript1.SharedProps.Caption = "SuperScript"
        Appearance30.Image = CType(resources.GetObject("Appearance30.Image"), Object)
        tlSave1.SharedProps.AppearancesSmall.Appearance = Appearance30
        tlSave1.SharedProps.Caption = "Save"
        Appearance31.Image = CType(resources.GetObject("Appearance31.Image"), Object)
        tlBreak1.SharedProps.AppearancesSmall.Appearance = Appearance31
        tlBreak1.SharedProps.Caption = "Break"
        cboFontName.SharedProps.Caption = "Font"
        cboFontName.Text = "Arial"
        ValueList3.DropDownListMinWidth = 0
        ValueListItem21.DataValue = "Arial"
        ValueListItem22.DataValue = "Courier"
        ValueListItem23.DataValue = "Helvetica"
        ValueListItem24.DataValue = "Times"
        ValueListItem24.DisplayText = "Times New Roman"
        ValueListItem25.DataValue = "Tahoma"
        ValueListItem26.DataValue = "Verdana"
        ValueList3.ValueListItems.Add(ValueListItem21)
        ValueList3.ValueListItems.Add(ValueListItem22)
        ValueList3.ValueListItems.Add(ValueListItem23)
        ValueList3.ValueListItems.Add(ValueListItem24)
        ValueList3.ValueListItems.Add(ValueListItem25)
        ValueList3.ValueListItems.Add(ValueListItem26)
        cboFontName.ValueList = ValueList3
        Appearance32.Image = CType(resources.GetObject("Appearance32.Image"), Object)
        tlUndo1.SharedProps.AppearancesSmall.Appearance = Appearance32
        tlUndo1.SharedProps.Caption = "Undo"
        Appearance33.Image = CType(resources.GetObject("Appearance33.Image"), Object)
        tlRedo1.SharedProps.AppearancesSmall.Appearance = Appearance33
        tlRedo1.SharedProps.Caption = "Redo"
        tlForeColor1.SharedProps.Caption = "ForeColor"
        tlBackColor1.SharedProps.Caption = "Back Color"
        Me.tbMain.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {tlStrike1, tlSub, cboFontSize, tlParagraph1, tlHyperLink1, tlLtJustify1, tlCtJustify1, tlRtJustify1, tlBorders1, tlBold1, tlItalic1, tlUnderline1, tlTable1, tlNbrList1, tlBulList1, tlMerge1, tlNonejustify1, tlFtJustify1, tlIndentIn1, tlIndentOut1, tlInsertRow1, tlInsertCol1, tlDeleteRow1, tlMergeLeft1, tlMergeRight1, tlMergeUp1, tlMergeDown1, tlDeleteCol1, tlUnlink1, tlSuperScript1, tlSave1, tlBreak1, cboFontName, tlUndo1, tlRedo1, tlForeColor1, tlBackColor1})
        '
        'UserControl1_Fill_Panel
        '
        Me.UserControl1_Fill_Panel.Controls.Add(Me.tabMain)
        Me.UserControl1_Fill_Panel.Controls.Add(Me.sbMain)
        Me.UserControl1_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.UserControl1_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserControl1_Fill_Panel.Location = New System.Drawing.Point(0, 53)
        Me.UserControl1_Fill_Panel.Name = "UserControl1_Fill_Panel"
        Me.UserControl1_Fill_Panel.Size = New System.Drawing.Size(352, 259)
        Me.UserControl1_Fill_Panel.TabIndex = 0
        '
        'tabMain
        '
        Me.tabMain.BackColor = System.Drawing.SystemColors.Window
        Me.tabMain.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabMain.Controls.Add(Me.pageDesign)
        Me.tabMain.Controls.Add(Me.pageCode)
        Me.tabMain.Controls.Add(Me.pagePreview)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tabMain.Size = New System.Drawing.Size(352, 235)
        Me.tabMain.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Office2003
        Appearance34.BackColor = System.Drawing.SystemColors.Control
        Me.tabMain.TabHeaderAreaAppearance = Appearance34
        Me.tabMain.TabIndex = 2
        Me.tabMain.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.BottomLeft
        Appearance35.Image = CType(resources.GetObject("Appearance35.Image"), Object)
        UltraTab1.Appearance = Appearance35
        UltraTab1.Key = "Design"
        UltraTab1.TabPage = Me.pageDesign
        UltraTab1.Text = "Design"
        Appearance36.Image = CType(resources.GetObject("Appearance36.Image"), Object)
        UltraTab2.Appearance = Appearance36
        UltraTab2.Key = "Code"
        UltraTab2.TabPage = Me.pageCode
        UltraTab2.Text = "Code"
        Appearance37.Image = CType(resources.GetObject("Appearance37.Image"), Object)
        UltraTab3.Appearance = Appearance37
        UltraTab3.Key = "Preview"
        UltraTab3.TabPage = Me.pagePreview
        UltraTab3.Text = "Preview"
        Me.tabMain.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(350, 214)
        '
        'sbMain
        '
        Me.sbMain.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.sbMain.BorderStylePanel = Infragistics.Win.UIElementBorderStyle.Rounded1
        Me.sbMain.Controls.Add(Me.cmdRevert)
        Me.sbMain.Controls.Add(Me.cmdCancel)
        Me.sbMain.Controls.Add(Me.cmdOK)
        Me.sbMain.Location = New System.Drawing.Point(0, 235)
        Me.sbMain.Name = "sbMain"
        UltraStatusPanel1.Key = "Content"
        UltraStatusPanel1.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring
        UltraStatusPanel2.Key = "Count"
        UltraStatusPanel2.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Automatic
        UltraStatusPanel3.Key = "Words"
        UltraStatusPanel3.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Automatic
        UltraStatusPanel3.Visible = False
        UltraStatusPanel4.Key = "Location"
        UltraStatusPanel4.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Automatic
        UltraStatusPanel4.Visible = False
        UltraStatusPanel5.Control = Me.cmdRevert
        UltraStatusPanel5.Key = "Revert"
        UltraStatusPanel5.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Automatic
        UltraStatusPanel5.Style = Infragistics.Win.UltraWinStatusBar.PanelStyle.Control
        UltraStatusPanel5.Visible = False
        UltraStatusPanel5.Width = 60
        UltraStatusPanel6.Control = Me.cmdCancel
        UltraStatusPanel6.Key = "Cancel"
        UltraStatusPanel6.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Automatic
        UltraStatusPanel6.Style = Infragistics.Win.UltraWinStatusBar.PanelStyle.Control
        UltraStatusPanel6.Visible = False
        UltraStatusPanel6.Width = 60
        UltraStatusPanel7.Control = Me.cmdOK
        UltraStatusPanel7.Key = "OK"
        UltraStatusPanel7.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Automatic
        UltraStatusPanel7.Style = Infragistics.Win.UltraWinStatusBar.PanelStyle.Control
        UltraStatusPanel7.Visible = False
        UltraStatusPanel7.Width = 60
        Me.sbMain.Panels.AddRange(New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel() {UltraStatusPanel1, UltraStatusPanel2, UltraStatusPanel3, UltraStatusPanel4, UltraStatusPanel5, UltraStatusPanel6, UltraStatusPanel7})
        Me.sbMain.Size = New System.Drawing.Size(352, 24)
        Me.sbMain.TabIndex = 1
        '
        '_Editor_Toolbars_Dock_Area_Left
        '
        Me._Editor_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Editor_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
        Me._Editor_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._Editor_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Editor_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 53)
        Me._Editor_Toolbars_Dock_Area_Left.Name = "_Editor_Toolbars_Dock_Area_Left"
        Me._Editor_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 259)
        Me._Editor_Toolbars_Dock_Area_Left.ToolbarsManager = Me.tbMain
        '
        '_Editor_Toolbars_Dock_Area_Right
        '
        Me._Editor_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Editor_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._Editor_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._Editor_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Editor_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(352, 53)
        Me._Editor_Toolbars_Dock_Area_Right.Name = "_Editor_Toolbars_Dock_Area_Right"
        Me._Editor_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 259)
        Me._Editor_Toolbars_Dock_Area_Right.ToolbarsManager = Me.tbMain
        '
        '_Editor_Toolbars_Dock_Area_Top
        '
        Me._Editor_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Editor_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._Editor_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._Editor_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Editor_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._Editor_Toolbars_Dock_Area_Top.Name = "_Editor_Toolbars_Dock_Area_Top"
        Me._Editor_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(352, 53)
        Me._Editor_Toolbars_Dock_Area_Top.ToolbarsManager = Me.tbMain
        '
        '_Editor_Toolbars_Dock_Area_Bottom
        '
        Me._Editor_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Editor_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._Editor_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._Editor_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Editor_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 312)
        Me._Editor_Toolbars_Dock_Area_Bottom.Name = "_Editor_Toolbars_Dock_Area_Bottom"
        Me._Editor_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(352, 0)
        Me._Editor_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.tbMain
        '
        'Editor
        '
        Me.Controls.Add(Me.UserControl1_Fill_Panel)
        Me.Controls.Add(Me._Editor_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._Editor_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._Editor_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._Editor_Toolbars_Dock_Area_Bottom)
        Me.Name = "Editor"
        Me.Size = New System.Drawing.Size(352, 312)
        Me.pageDesign.ResumeLayout(False)
        Me.pageCode.ResumeLayout(False)
        CType(Me.txtCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagePreview.ResumeLayout(False)
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UserControl1_Fill_Panel.ResumeLayout(False)
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMain.ResumeLayout(False)
        Me.sbMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents sbMain As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Friend WithEvents pagePreview As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UserControl1_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents tbMain As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents htmlEditor As Comzept.Genesis.NetRix.HtmlEditor
    Friend WithEvents pageCode As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents txtCode As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cmdRevert As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pageDesign As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents _Editor_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents tabMain As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents _Editor_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _Editor_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _Editor_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents htmlPreview As Comzept.Genesis.NetRix.HtmlEditor

End Class
