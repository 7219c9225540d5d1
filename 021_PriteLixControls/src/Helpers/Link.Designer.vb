Namespace Helpers
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Link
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
    Friend WithEvents picHTML As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents imlHTML As System.Windows.Forms.ImageList
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtLink As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cboType As Infragistics.Win.UltraWinEditors.UltraComboEditor
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Link))
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Me.txtLink = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.picHTML = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        Me.imlHTML = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton
        Me.cboType = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        CType(Me.txtLink, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtLink
        '
        Me.txtLink.Location = New System.Drawing.Point(72, 40)
        Me.txtLink.Name = "txtLink"
        Me.txtLink.NullText = "enter a link"
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtLink.NullTextAppearance = Appearance3
        Me.txtLink.Size = New System.Drawing.Size(232, 21)
        Me.txtLink.TabIndex = 0
        '
        'picHTML
        '
        Me.picHTML.BorderShadowColor = System.Drawing.Color.Empty
        Me.picHTML.Image = CType(resources.GetObject("picHTML.Image"), Object)
        Me.picHTML.Location = New System.Drawing.Point(8, 8)
        Me.picHTML.Name = "picHTML"
        Me.picHTML.Size = New System.Drawing.Size(56, 56)
        Me.picHTML.TabIndex = 1
        '
        'imlHTML
        '
        Me.imlHTML.ImageSize = New System.Drawing.Size(48, 48)
        Me.imlHTML.ImageStream = CType(resources.GetObject("imlHTML.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlHTML.TransparentColor = System.Drawing.Color.Transparent
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(232, 72)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(152, 72)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "OK"
        '
        'cboType
        '
        ValueListItem1.DataValue = "HTML"
        ValueListItem1.DisplayText = ""
        ValueListItem2.DataValue = "FTP"
        ValueListItem2.DisplayText = ""
        ValueListItem3.DataValue = "MAIL"
        ValueListItem3.DisplayText = ""
        Me.cboType.Items.Add(ValueListItem1)
        Me.cboType.Items.Add(ValueListItem2)
        Me.cboType.Items.Add(ValueListItem3)
        Me.cboType.Location = New System.Drawing.Point(72, 8)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(64, 21)
        Me.cboType.TabIndex = 4
        Me.cboType.Text = "HTTP"
        '
        'Link
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(314, 106)
        Me.ControlBox = False
        Me.Controls.Add(Me.cboType)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.picHTML)
        Me.Controls.Add(Me.txtLink)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Link"
        Me.ShowInTaskbar = False
        Me.Text = "Hyperlink Properties"
        CType(Me.txtLink, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
