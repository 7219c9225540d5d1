Namespace Support.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserBio
    Inherits beldaVan.Support.Controls.BaseControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Friend WithEvents Editor1 As PriteLix.Controls.Editor
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Editor1 = New PriteLix.Controls.Editor
        Me.SuspendLayout()
        '
        'Editor1
        '
        Me.Editor1.CodeVisible = True
        Me.Editor1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Editor1.Location = New System.Drawing.Point(0, 0)
        Me.Editor1.MaxLength = 0
        Me.Editor1.Name = "Editor1"
        Me.Editor1.OKCancelVisible = True
        Me.Editor1.PreviewVisible = True
        Me.Editor1.RevertVisible = False
        Me.Editor1.SaveVisible = True
        Me.Editor1.Size = New System.Drawing.Size(400, 288)
        Me.Editor1.TabIndex = 0
        Me.Editor1.Value = ""
        '
        'UserBio
        '
        Me.Controls.Add(Me.Editor1)
        Me.Name = "UserBio"
        Me.Size = New System.Drawing.Size(400, 288)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
