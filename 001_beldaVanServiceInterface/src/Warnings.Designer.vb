Partial Class Warnings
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
    Friend WithEvents txtWarnings As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtWarnings = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txtWarnings
        '
        Me.txtWarnings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtWarnings.Location = New System.Drawing.Point(0, 0)
        Me.txtWarnings.Multiline = True
        Me.txtWarnings.Name = "txtWarnings"
        Me.txtWarnings.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtWarnings.Size = New System.Drawing.Size(304, 224)
        Me.txtWarnings.TabIndex = 0
        Me.txtWarnings.Text = ""
        Me.txtWarnings.WordWrap = False
        '
        'Warnings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(304, 224)
        Me.Controls.Add(Me.txtWarnings)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "Warnings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Warnings"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
