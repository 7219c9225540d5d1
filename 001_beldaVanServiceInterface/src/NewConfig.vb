' The dialog that asks for the name, title, description and image of a new configuration (Configurations > Create).
Public Class NewConfig
    Inherits System.Windows.Forms.Form

    Friend txtName As New System.Windows.Forms.TextBox
    Friend txtTitle As New System.Windows.Forms.TextBox
    Friend txtDescription As New System.Windows.Forms.TextBox
    Friend txtImage As New System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As New System.Windows.Forms.Button
    Friend cmdCancel As New System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        Me.Text = "New Configuration"
        DialogFields.Build(Me, cmdOK, cmdCancel, New String() {"Name", "Title", "Description", "Image file"}, _
            New System.Windows.Forms.Control() {txtName, txtTitle, txtDescription, txtImage})
        AddHandler txtName.TextChanged, AddressOf ValidateConfig
        AddHandler txtTitle.TextChanged, AddressOf ValidateConfig
    End Sub

    ''' <summary>
    ''' Clears the fields for a new configuration of cfList.
    ''' </summary>
    Friend Function LoadForm(ByVal cfList As beldaVan.Factory.Configuration.ConfigurationList) As Boolean
        txtName.Text = ""
        txtTitle.Text = ""
        txtDescription.Text = ""
        txtImage.Text = ""
        ValidateConfig(Nothing, Nothing)
        Return cfList IsNot Nothing
    End Function

    ' A configuration needs a name and a title.
    Private Sub ValidateConfig(ByVal sender As Object, ByVal e As System.EventArgs)
        cmdOK.Enabled = txtName.Text.Trim.Length > 0 And txtTitle.Text.Trim.Length > 0
    End Sub

End Class

''' <summary>
''' Lays out a plain dialog: one caption and field per row, OK and Cancel below.
''' </summary>
Friend Module DialogFields
    Friend Sub Build(ByVal aForm As System.Windows.Forms.Form, ByVal cmdOK As System.Windows.Forms.Button, ByVal cmdCancel As System.Windows.Forms.Button, ByVal Captions() As String, ByVal Fields() As System.Windows.Forms.Control)
        Dim tblFields As New System.Windows.Forms.TableLayoutPanel
        tblFields.Dock = System.Windows.Forms.DockStyle.Fill
        tblFields.ColumnCount = 2
        tblFields.AutoScroll = True
        For i As Integer = 0 To Fields.Length - 1
            Dim lblField As New System.Windows.Forms.Label
            lblField.Text = Captions(i)
            lblField.AutoSize = True
            Fields(i).Width = 260
            tblFields.Controls.Add(lblField, 0, i)
            tblFields.Controls.Add(Fields(i), 1, i)
        Next
        Dim pnlButtons As New System.Windows.Forms.FlowLayoutPanel
        pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        pnlButtons.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        pnlButtons.Height = 34
        cmdOK.Text = "OK"
        cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        cmdCancel.Text = "Cancel"
        cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        pnlButtons.Controls.Add(cmdCancel)
        pnlButtons.Controls.Add(cmdOK)
        aForm.Controls.Add(tblFields)
        aForm.Controls.Add(pnlButtons)
        aForm.AcceptButton = cmdOK
        aForm.CancelButton = cmdCancel
        aForm.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        aForm.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        aForm.ClientSize = New System.Drawing.Size(400, 40 + 30 * Fields.Length)
    End Sub
End Module
