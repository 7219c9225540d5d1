Partial Class AppTasks

#Region " Windows Form Designer generated code "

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
    Friend WithEvents SmartOfficeTaskPane1 As Xceed.SmartUI.Controls.OfficeTaskPane.SmartOfficeTaskPane
    Friend WithEvents Group1 As Xceed.SmartUI.Controls.OfficeTaskPane.Group
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.SmartOfficeTaskPane1 = New Xceed.SmartUI.Controls.OfficeTaskPane.SmartOfficeTaskPane(Me.components)
        Me.Group1 = New Xceed.SmartUI.Controls.OfficeTaskPane.Group("Service Tasks")
        Me.SuspendLayout()
        '
        'SmartOfficeTaskPane1
        '
        Me.SmartOfficeTaskPane1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SmartOfficeTaskPane1.Items.AddRange(New Object() {Me.Group1})
        Me.SmartOfficeTaskPane1.Location = New System.Drawing.Point(0, 0)
        Me.SmartOfficeTaskPane1.Name = "SmartOfficeTaskPane1"
        Me.SmartOfficeTaskPane1.Size = New System.Drawing.Size(292, 273)
        Me.SmartOfficeTaskPane1.TabIndex = 0
        Me.SmartOfficeTaskPane1.Text = "SmartOfficeTaskPane1"
        '
        'Group1
        '
        Me.Group1.Text = "Service Tasks"
        '
        'AppTasks
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 273)
        Me.Controls.Add(Me.SmartOfficeTaskPane1)
        Me.KeyPreview = True
        Me.Name = "AppTasks"
        Me.Text = "AppTasks"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
