Namespace Core.Support.Designers.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditText
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtData As Infragistics.Win.UltraWinEditors.UltraTextEditor

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(EditText))
        Me.txtData = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.PropertyTitle = New Infragistics.Win.Misc.UltraExpandableGroupBox()
        Me.UltraExpandableGroupBoxPanel1 = New Infragistics.Win.Misc.UltraExpandableGroupBoxPanel()
        Me.lblSubTitle = New Infragistics.Win.Misc.UltraLabel()
        Me.lblTitle = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraPictureBox2 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraPictureBox1 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.cmdOk = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdRevert = New Infragistics.Win.Misc.UltraButton()
        Me.chkWrap = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        CType(Me.txtData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PropertyTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PropertyTitle.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtData
        '
        Me.txtData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtData.BorderStyle = Infragistics.Win.UIElementBorderStyle.Etched
        Me.txtData.Location = New System.Drawing.Point(8, 80)
        Me.txtData.Multiline = True
        Me.txtData.Name = "txtData"
        Me.txtData.NullText = "<enter text>"
        Appearance1.ForeColor = System.Drawing.SystemColors.GrayText
        Appearance1.TextHAlign = Infragistics.Win.HAlign.Center
        Appearance1.TextVAlign = Infragistics.Win.VAlign.Middle
        Me.txtData.NullTextAppearance = Appearance1
        Me.txtData.Size = New System.Drawing.Size(360, 180)
        Me.txtData.TabIndex = 5
        Me.txtData.WordWrap = False
        '
        'PropertyTitle
        '
        Me.PropertyTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.PropertyTitle.Appearance = Appearance2
        Me.PropertyTitle.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.Rectangular3D
        Me.PropertyTitle.Controls.Add(Me.UltraExpandableGroupBoxPanel1)
        Me.PropertyTitle.Expanded = False
        Me.PropertyTitle.ExpandedSize = New System.Drawing.Size(368, 24)
        Me.PropertyTitle.ExpansionIndicator = Infragistics.Win.Misc.GroupBoxExpansionIndicator.ExtendedCheck
        Me.PropertyTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Appearance14.ForeColor = System.Drawing.SystemColors.GrayText
        Me.PropertyTitle.HeaderAppearance = Appearance14
        Me.PropertyTitle.Location = New System.Drawing.Point(0, 262)
        Me.PropertyTitle.Name = "PropertyTitle"
        Me.PropertyTitle.ShowFocus = False
        Me.PropertyTitle.Size = New System.Drawing.Size(368, 21)
        Me.PropertyTitle.SupportThemes = False
        Me.PropertyTitle.TabIndex = 22
        Me.PropertyTitle.Text = "Property Assistant"
        '
        'UltraExpandableGroupBoxPanel1
        '
        Me.UltraExpandableGroupBoxPanel1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraExpandableGroupBoxPanel1.Name = "UltraExpandableGroupBoxPanel1"
        Me.UltraExpandableGroupBoxPanel1.Size = New System.Drawing.Size(204, 104)
        Me.UltraExpandableGroupBoxPanel1.TabIndex = 0
        Me.UltraExpandableGroupBoxPanel1.Visible = False
        '
        'lblSubTitle
        '
        Me.lblSubTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSubTitle.BackColor = System.Drawing.SystemColors.Window
        Me.lblSubTitle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubTitle.Location = New System.Drawing.Point(16, 40)
        Me.lblSubTitle.Name = "lblSubTitle"
        Me.lblSubTitle.Size = New System.Drawing.Size(288, 16)
        Me.lblSubTitle.TabIndex = 21
        Me.lblSubTitle.Text = "Modify the text quickly and easily"
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Window
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(8, 16)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(296, 24)
        Me.lblTitle.TabIndex = 20
        Me.lblTitle.Text = "Text Editor"
        '
        'UltraPictureBox2
        '
        Me.UltraPictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraPictureBox2.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox2.BorderStyle = Infragistics.Win.UIElementBorderStyle.Etched
        Me.UltraPictureBox2.Image = CType(resources.GetObject("UltraPictureBox2.Image"), Object)
        Me.UltraPictureBox2.Location = New System.Drawing.Point(304, 8)
        Me.UltraPictureBox2.Name = "UltraPictureBox2"
        Me.UltraPictureBox2.Size = New System.Drawing.Size(64, 56)
        Me.UltraPictureBox2.TabIndex = 19
        '
        'UltraPictureBox1
        '
        Me.UltraPictureBox1.BackColor = System.Drawing.SystemColors.Window
        Me.UltraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox1.BorderStyle = Infragistics.Win.UIElementBorderStyle.Etched
        Me.UltraPictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraPictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.UltraPictureBox1.Name = "UltraPictureBox1"
        Me.UltraPictureBox1.Size = New System.Drawing.Size(376, 72)
        Me.UltraPictureBox1.TabIndex = 18
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borland
        Me.cmdOk.Location = New System.Drawing.Point(216, 284)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(72, 24)
        Me.cmdOk.TabIndex = 17
        Me.cmdOk.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borland
        Me.cmdCancel.Location = New System.Drawing.Point(296, 284)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 16
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdRevert
        '
        Me.cmdRevert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdRevert.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borland
        Me.cmdRevert.Location = New System.Drawing.Point(8, 284)
        Me.cmdRevert.Name = "cmdRevert"
        Me.cmdRevert.Size = New System.Drawing.Size(72, 24)
        Me.cmdRevert.TabIndex = 23
        Me.cmdRevert.Text = "Revert"
        '
        'chkWrap
        '
        Me.chkWrap.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkWrap.Location = New System.Drawing.Point(112, 286)
        Me.chkWrap.Name = "chkWrap"
        Me.chkWrap.Size = New System.Drawing.Size(88, 20)
        Me.chkWrap.TabIndex = 24
        Me.chkWrap.Text = "Word Wrap"
        '
        'EditText
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(376, 312)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkWrap)
        Me.Controls.Add(Me.cmdRevert)
        Me.Controls.Add(Me.PropertyTitle)
        Me.Controls.Add(Me.lblSubTitle)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.UltraPictureBox2)
        Me.Controls.Add(Me.UltraPictureBox1)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtData)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "EditText"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Property"
        CType(Me.txtData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PropertyTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PropertyTitle.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraExpandableGroupBoxPanel1 As Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
    Friend WithEvents lblSubTitle As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblTitle As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraPictureBox2 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraPictureBox1 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents cmdOk As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdRevert As Infragistics.Win.Misc.UltraButton
    Friend WithEvents chkWrap As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents PropertyTitle As Infragistics.Win.Misc.UltraExpandableGroupBox
End Class
End Namespace
