Partial Public Class SPConflict
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents SmartStatusBar1 As Xceed.SmartUI.Controls.StatusBar.SmartStatusBar
    Friend WithEvents rtfSP As System.Windows.Forms.RichTextBox
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents rtfNewSP As System.Windows.Forms.RichTextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlStatus As Xceed.SmartUI.Controls.StatusBar.SpringPanel
    Friend WithEvents tbUpdate As Xceed.SmartUI.Controls.ToolBar.Tool
    Friend WithEvents tbClose As Xceed.SmartUI.Controls.ToolBar.Tool
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.SmartStatusBar1 = New Xceed.SmartUI.Controls.StatusBar.SmartStatusBar(Me.components)
        Me.pnlStatus = New Xceed.SmartUI.Controls.StatusBar.SpringPanel
        Me.tbUpdate = New Xceed.SmartUI.Controls.ToolBar.Tool("Update")
        Me.tbClose = New Xceed.SmartUI.Controls.ToolBar.Tool("Close")
        Me.rtfSP = New System.Windows.Forms.RichTextBox
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.rtfNewSP = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'SmartStatusBar1
        '
        Me.SmartStatusBar1.Items.AddRange(New Object() {Me.pnlStatus, Me.tbUpdate, Me.tbClose})
        Me.SmartStatusBar1.Location = New System.Drawing.Point(0, 240)
        Me.SmartStatusBar1.Name = "SmartStatusBar1"
        Me.SmartStatusBar1.Size = New System.Drawing.Size(304, 24)
        Me.SmartStatusBar1.TabIndex = 2
        Me.SmartStatusBar1.Text = "SmartStatusBar1"
        '
        'tbUpdate
        '
        Me.tbUpdate.Text = "Update"
        Me.tbUpdate.Visible = False
        '
        'tbClose
        '
        Me.tbClose.Text = "Close"
        '
        'rtfSP
        '
        Me.rtfSP.Dock = System.Windows.Forms.DockStyle.Left
        Me.rtfSP.Location = New System.Drawing.Point(0, 0)
        Me.rtfSP.Name = "rtfSP"
        Me.rtfSP.Size = New System.Drawing.Size(152, 240)
        Me.rtfSP.TabIndex = 3
        Me.rtfSP.Text = ""
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(152, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 240)
        Me.Splitter1.TabIndex = 4
        Me.Splitter1.TabStop = False
        '
        'rtfNewSP
        '
        Me.rtfNewSP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfNewSP.Location = New System.Drawing.Point(156, 0)
        Me.rtfNewSP.Name = "rtfNewSP"
        Me.rtfNewSP.Size = New System.Drawing.Size(148, 240)
        Me.rtfNewSP.TabIndex = 6
        Me.rtfNewSP.Text = ""
        '
        'SPConflict
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(304, 264)
        Me.Controls.Add(Me.rtfNewSP)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.rtfSP)
        Me.Controls.Add(Me.SmartStatusBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Name = "SPConflict"
        Me.Text = "Stored Procedure Conflict"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
