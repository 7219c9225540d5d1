Namespace Support.Controls

    Partial Class LoadingControl
        Inherits System.Windows.Forms.UserControl

        'UserControl overrides dispose to clean up the component list.
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub
        Friend WithEvents loadControl As Infragistics.Win.Misc.CommonControls.AnimationControl
        Friend WithEvents btnLoad As Infragistics.Win.Misc.UltraButton

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.loadControl = New Infragistics.Win.Misc.CommonControls.AnimationControl
            Me.btnLoad = New Infragistics.Win.Misc.UltraButton
            Me.SuspendLayout()
            '
            'loadControl
            '
            Me.loadControl.Anchor = System.Windows.Forms.AnchorStyles.None
            Me.loadControl.AnimationSource = CType(161, Infragistics.Win.Misc.CommonControls.AnimationType)
            Me.loadControl.AutoCenter = True
            Me.loadControl.BorderStyle = System.Windows.Forms.BorderStyle.None
            Me.loadControl.Location = New System.Drawing.Point(16, 20)
            Me.loadControl.Name = "loadControl"
            Me.loadControl.Size = New System.Drawing.Size(288, 120)
            Me.loadControl.TabIndex = 15
            '
            'btnLoad
            '
            Me.btnLoad.Anchor = System.Windows.Forms.AnchorStyles.None
            Me.btnLoad.ButtonStyle = CType(2, Infragistics.Win.UIElementButtonStyle)
            Me.btnLoad.Location = New System.Drawing.Point(72, 148)
            Me.btnLoad.Name = "btnLoad"
            Me.btnLoad.Size = New System.Drawing.Size(176, 52)
            Me.btnLoad.TabIndex = 16
            '
            'LoadingControl
            '
            Me.Controls.Add(Me.btnLoad)
            Me.Controls.Add(Me.loadControl)
            Me.Name = "LoadingControl"
            Me.Size = New System.Drawing.Size(336, 208)
            Me.ResumeLayout(False)

        End Sub

    End Class

End Namespace
