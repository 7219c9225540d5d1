Partial Class Events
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

    Friend WithEvents lsvEvents As System.Windows.Forms.ListView

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lsvEvents = New System.Windows.Forms.ListView
        Me.SuspendLayout()
        '
        'lsvEvents
        '
        Me.lsvEvents.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsvEvents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvEvents.FullRowSelect = True
        Me.lsvEvents.GridLines = True
        Me.lsvEvents.Location = New System.Drawing.Point(0, 0)
        Me.lsvEvents.MultiSelect = False
        Me.lsvEvents.Name = "lsvEvents"
        Me.lsvEvents.Size = New System.Drawing.Size(240, 248)
        Me.lsvEvents.TabIndex = 0
        Me.lsvEvents.View = System.Windows.Forms.View.Details
        '
        'Events
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(240, 248)
        Me.Controls.Add(Me.lsvEvents)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Events"
        Me.ShowInTaskbar = False
        Me.Text = "Events"
        Me.ResumeLayout(False)

    End Sub

End Class
