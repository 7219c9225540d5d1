Partial Class ItemSelect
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
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents mainTab As System.Windows.Forms.TabControl
    Friend WithEvents pageGeneral As System.Windows.Forms.TabPage
    Friend WithEvents mainCheck As Xceed.SmartUI.Controls.CheckedListBox.SmartCheckedListBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents chkDisabled As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.mainTab = New System.Windows.Forms.TabControl()
        Me.pageGeneral = New System.Windows.Forms.TabPage()
        Me.mainCheck = New Xceed.SmartUI.Controls.CheckedListBox.SmartCheckedListBox(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.chkDisabled = New System.Windows.Forms.CheckBox()
        Me.mainTab.SuspendLayout()
        Me.pageGeneral.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = (CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles))
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Location = New System.Drawing.Point(190, 235)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(64, 23)
        Me.cmdOk.TabIndex = 1
        Me.cmdOk.Text = "OK"
        '
        'mainTab
        '
        Me.mainTab.Anchor = (CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles))
        Me.mainTab.Controls.Add(Me.pageGeneral)
        Me.mainTab.Location = New System.Drawing.Point(8, 8)
        Me.mainTab.Name = "mainTab"
        Me.mainTab.SelectedIndex = 0
        Me.mainTab.Size = New System.Drawing.Size(248, 219)
        Me.mainTab.TabIndex = 2
        '
        'pageGeneral
        '
        Me.pageGeneral.Controls.Add(Me.mainCheck)
        Me.pageGeneral.Location = New System.Drawing.Point(4, 22)
        Me.pageGeneral.Name = "pageGeneral"
        Me.pageGeneral.Size = New System.Drawing.Size(240, 193)
        Me.pageGeneral.TabIndex = 0
        Me.pageGeneral.Text = "General"
        '
        'mainCheck
        '
        Me.mainCheck.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainCheck.Location = New System.Drawing.Point(0, 0)
        Me.mainCheck.Name = "mainCheck"
        Me.mainCheck.Size = New System.Drawing.Size(240, 193)
        Me.mainCheck.TabIndex = 1
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = (CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles))
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(120, 235)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(64, 23)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        '
        'chkDisabled
        '
        Me.chkDisabled.Anchor = (CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles))
        Me.chkDisabled.Checked = True
        Me.chkDisabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDisabled.Location = New System.Drawing.Point(8, 234)
        Me.chkDisabled.Name = "chkDisabled"
        Me.chkDisabled.TabIndex = 5
        Me.chkDisabled.Text = "Show Disabled"
        '
        'ItemSelect
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(264, 264)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkDisabled)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.mainTab)
        Me.Controls.Add(Me.cmdOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Name = "ItemSelect"
        Me.Text = "Selection"
        Me.mainTab.ResumeLayout(False)
        Me.pageGeneral.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
