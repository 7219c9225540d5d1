Partial Public Class Tasks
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
  Friend WithEvents clbTasks As Xceed.SmartUI.Controls.CheckedListBox.SmartCheckedListBox
  Friend WithEvents CheckedListBoxItem1 As Xceed.SmartUI.Controls.CheckedListBox.CheckedListBoxItem
  Friend WithEvents SmartStatusBar1 As Xceed.SmartUI.Controls.StatusBar.SmartStatusBar
  Friend WithEvents Tool1 As Xceed.SmartUI.Controls.ToolBar.Tool
  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Me.clbTasks = New Xceed.SmartUI.Controls.CheckedListBox.SmartCheckedListBox(Me.components)
    Me.CheckedListBoxItem1 = New Xceed.SmartUI.Controls.CheckedListBox.CheckedListBoxItem("Enable Task")
    Me.SmartStatusBar1 = New Xceed.SmartUI.Controls.StatusBar.SmartStatusBar(Me.components)
    Me.Tool1 = New Xceed.SmartUI.Controls.ToolBar.Tool("Tool1")
    Me.SuspendLayout()
    '
    'clbTasks
    '
    Me.clbTasks.Dock = System.Windows.Forms.DockStyle.Fill
    Me.clbTasks.Items.AddRange(New Object() {Me.CheckedListBoxItem1})
    Me.clbTasks.Location = New System.Drawing.Point(0, 0)
    Me.clbTasks.Name = "clbTasks"
    Me.clbTasks.Size = New System.Drawing.Size(292, 249)
    Me.clbTasks.TabIndex = 11
    '
    'CheckedListBoxItem1
    '
    Me.CheckedListBoxItem1.Checked = True
    Me.CheckedListBoxItem1.Cursor = System.Windows.Forms.Cursors.Default
    Me.CheckedListBoxItem1.Text = "Enable Task"
    '
    'SmartStatusBar1
    '
    Me.SmartStatusBar1.Items.AddRange(New Object() {Me.Tool1})
    Me.SmartStatusBar1.Location = New System.Drawing.Point(0, 249)
    Me.SmartStatusBar1.Name = "SmartStatusBar1"
    Me.SmartStatusBar1.Size = New System.Drawing.Size(292, 24)
    Me.SmartStatusBar1.TabIndex = 10
    Me.SmartStatusBar1.Text = "SmartStatusBar1"
    '
    'Tool1
    '
    Me.Tool1.Text = "Tool1"
    '
    'Tasks
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(292, 273)
    Me.Controls.Add(Me.clbTasks)
    Me.Controls.Add(Me.SmartStatusBar1)
    Me.KeyPreview = True
    Me.Name = "Tasks"
    Me.Text = "Tasks"
    Me.ResumeLayout(False)

  End Sub

End Class
