Partial Public Class UserSelect
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.mainTab = New System.Windows.Forms.TabControl
        Me.pageGeneral = New System.Windows.Forms.TabPage
        Me.mainCheck = New Xceed.SmartUI.Controls.CheckedListBox.SmartCheckedListBox(Me.components)
        Me.cmdOk = New System.Windows.Forms.Button
        Me.cboStartsWith = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.numRecords = New System.Windows.Forms.NumericUpDown
        Me.cboSelectBy = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.mainTab.SuspendLayout()
        Me.pageGeneral.SuspendLayout()
        CType(Me.numRecords, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(162, 266)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(64, 23)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        '
        'mainTab
        '
        Me.mainTab.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mainTab.Controls.Add(Me.pageGeneral)
        Me.mainTab.Location = New System.Drawing.Point(8, 56)
        Me.mainTab.Name = "mainTab"
        Me.mainTab.SelectedIndex = 0
        Me.mainTab.Size = New System.Drawing.Size(290, 204)
        Me.mainTab.TabIndex = 5
        '
        'pageGeneral
        '
        Me.pageGeneral.Controls.Add(Me.mainCheck)
        Me.pageGeneral.Location = New System.Drawing.Point(4, 22)
        Me.pageGeneral.Name = "pageGeneral"
        Me.pageGeneral.Size = New System.Drawing.Size(282, 178)
        Me.pageGeneral.TabIndex = 0
        Me.pageGeneral.Text = "General"
        '
        'mainCheck
        '
        Me.mainCheck.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainCheck.Location = New System.Drawing.Point(0, 0)
        Me.mainCheck.Name = "mainCheck"
        Me.mainCheck.Size = New System.Drawing.Size(282, 178)
        Me.mainCheck.TabIndex = 1
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Location = New System.Drawing.Point(232, 266)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(64, 23)
        Me.cmdOk.TabIndex = 4
        Me.cmdOk.Text = "OK"
        '
        'cboStartsWith
        '
        Me.cboStartsWith.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboStartsWith.Location = New System.Drawing.Point(72, 8)
        Me.cboStartsWith.Name = "cboStartsWith"
        Me.cboStartsWith.Size = New System.Drawing.Size(224, 21)
        Me.cboStartsWith.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Starts With:"
        '
        'numRecords
        '
        Me.numRecords.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numRecords.Location = New System.Drawing.Point(256, 32)
        Me.numRecords.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.numRecords.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.numRecords.Name = "numRecords"
        Me.numRecords.Size = New System.Drawing.Size(40, 20)
        Me.numRecords.TabIndex = 9
        Me.numRecords.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'cboSelectBy
        '
        Me.cboSelectBy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSelectBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSelectBy.Location = New System.Drawing.Point(72, 32)
        Me.cboSelectBy.Name = "cboSelectBy"
        Me.cboSelectBy.Size = New System.Drawing.Size(176, 21)
        Me.cboSelectBy.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "  Select By:"
        '
        'UserSelect
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(304, 293)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboSelectBy)
        Me.Controls.Add(Me.numRecords)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboStartsWith)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.mainTab)
        Me.Controls.Add(Me.cmdOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "UserSelect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "User Selection"
        Me.mainTab.ResumeLayout(False)
        Me.pageGeneral.ResumeLayout(False)
        CType(Me.numRecords, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboStartsWith As System.Windows.Forms.ComboBox
    Friend WithEvents numRecords As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboSelectBy As System.Windows.Forms.ComboBox
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents mainCheck As Xceed.SmartUI.Controls.CheckedListBox.SmartCheckedListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents mainTab As System.Windows.Forms.TabControl
    Friend WithEvents pageGeneral As System.Windows.Forms.TabPage
End Class
