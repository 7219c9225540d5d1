<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FieldSelect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cboConfig As System.Windows.Forms.ComboBox
    Friend WithEvents cboTable As System.Windows.Forms.ComboBox
    Friend WithEvents cboField As System.Windows.Forms.ComboBox
    Friend WithEvents cmdGuess As System.Windows.Forms.Button
    Friend WithEvents txtIDValue As Infragistics.Win.UltraWinEditors.UltraTextEditor

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim EditorButton1 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("Locate")
        Dim EditorButton2 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("Clear")
        Me.cboConfig = New System.Windows.Forms.ComboBox
        Me.cboTable = New System.Windows.Forms.ComboBox
        Me.cboField = New System.Windows.Forms.ComboBox
        Me.cmdOk = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdGuess = New System.Windows.Forms.Button
        Me.txtIDValue = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        CType(Me.txtIDValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboConfig
        '
        Me.cboConfig.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboConfig.Location = New System.Drawing.Point(8, 8)
        Me.cboConfig.Name = "cboConfig"
        Me.cboConfig.Size = New System.Drawing.Size(216, 21)
        Me.cboConfig.TabIndex = 0
        '
        'cboTable
        '
        Me.cboTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTable.Location = New System.Drawing.Point(8, 32)
        Me.cboTable.Name = "cboTable"
        Me.cboTable.Size = New System.Drawing.Size(216, 21)
        Me.cboTable.TabIndex = 1
        '
        'cboField
        '
        Me.cboField.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.cboField.Location = New System.Drawing.Point(8, 56)
        Me.cboField.Name = "cboField"
        Me.cboField.Size = New System.Drawing.Size(216, 136)
        Me.cboField.TabIndex = 2
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.Location = New System.Drawing.Point(176, 219)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(48, 24)
        Me.cmdOk.TabIndex = 3
        Me.cmdOk.Text = "Ok"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(120, 219)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(48, 24)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdGuess
        '
        Me.cmdGuess.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.cmdGuess.Location = New System.Drawing.Point(8, 219)
        Me.cmdGuess.Name = "cmdGuess"
        Me.cmdGuess.Size = New System.Drawing.Size(48, 24)
        Me.cmdGuess.TabIndex = 5
        Me.cmdGuess.Text = "Guess"
        '
        'txtIDValue
        '
        Me.txtIDValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        EditorButton1.Key = "Locate"
        EditorButton1.Text = "Locate"
        EditorButton2.Key = "Clear"
        EditorButton2.Text = "Clear"
        Me.txtIDValue.ButtonsRight.Add(EditorButton1)
        Me.txtIDValue.ButtonsRight.Add(EditorButton2)
        Me.txtIDValue.Location = New System.Drawing.Point(8, 192)
        Me.txtIDValue.Name = "txtIDValue"
        Me.txtIDValue.Size = New System.Drawing.Size(216, 21)
        Me.txtIDValue.TabIndex = 6
        '
        'FieldSelect
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(232, 248)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtIDValue)
        Me.Controls.Add(Me.cmdGuess)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cboField)
        Me.Controls.Add(Me.cboTable)
        Me.Controls.Add(Me.cboConfig)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "FieldSelect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Field Selection"
        CType(Me.txtIDValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
