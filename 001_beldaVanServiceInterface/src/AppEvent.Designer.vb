Option Strict On
Option Explicit On 
Partial Class AppEvent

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
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents splMain As System.Windows.Forms.Splitter
    Friend WithEvents lsvEvents As System.Windows.Forms.ListView

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtMessage = New System.Windows.Forms.TextBox
        Me.splMain = New System.Windows.Forms.Splitter
        Me.lsvEvents = New System.Windows.Forms.ListView
        Me.SuspendLayout()
        '
        'txtMessage
        '
        Me.txtMessage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMessage.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtMessage.Location = New System.Drawing.Point(0, 280)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(376, 136)
        Me.txtMessage.TabIndex = 3
        Me.txtMessage.Text = ""
        '
        'splMain
        '
        Me.splMain.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.splMain.Location = New System.Drawing.Point(0, 275)
        Me.splMain.Name = "splMain"
        Me.splMain.Size = New System.Drawing.Size(376, 5)
        Me.splMain.TabIndex = 4
        Me.splMain.TabStop = False
        '
        'lsvEvents
        '
        Me.lsvEvents.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lsvEvents.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsvEvents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvEvents.FullRowSelect = True
        Me.lsvEvents.GridLines = True
        Me.lsvEvents.Location = New System.Drawing.Point(0, 0)
        Me.lsvEvents.MultiSelect = False
        Me.lsvEvents.Name = "lsvEvents"
        Me.lsvEvents.Size = New System.Drawing.Size(376, 275)
        Me.lsvEvents.TabIndex = 5
        Me.lsvEvents.View = System.Windows.Forms.View.Details
        '
        'AppEvent
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(376, 416)
        Me.Controls.Add(Me.lsvEvents)
        Me.Controls.Add(Me.splMain)
        Me.Controls.Add(Me.txtMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "AppEvent"
        Me.Text = "AppEvent"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
