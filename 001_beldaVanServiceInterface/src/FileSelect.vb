' The file picker: lists a configuration's files to link one to a row (FillFiles), or a project's files to choose those to add (FillProject).
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Public Class FileSelect
    Inherits System.Windows.Forms.Form

    Friend WithEvents grdFiles As System.Windows.Forms.DataGridView
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Private _IDConfigFile As Integer = -1

    Public Sub New()
        MyBase.New()
        grdFiles = New System.Windows.Forms.DataGridView
        grdFiles.Dock = System.Windows.Forms.DockStyle.Fill
        grdFiles.AllowUserToAddRows = False
        grdFiles.AllowUserToDeleteRows = False
        grdFiles.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        grdFiles.MultiSelect = False
        Dim pnlButtons As New System.Windows.Forms.FlowLayoutPanel
        pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        pnlButtons.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        pnlButtons.Height = 34
        cmdCancel = New System.Windows.Forms.Button
        cmdCancel.Text = "Cancel"
        cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        cmdOk = New System.Windows.Forms.Button
        cmdOk.Text = "OK"
        cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        pnlButtons.Controls.Add(cmdCancel)
        pnlButtons.Controls.Add(cmdOk)
        Me.Controls.Add(grdFiles)
        Me.Controls.Add(pnlButtons)
        Me.AcceptButton = cmdOk
        Me.CancelButton = cmdCancel
        Me.Text = "Select files"
        Me.Size = New System.Drawing.Size(520, 400)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    End Sub

    ''' <summary>
    ''' The file chosen by FillFiles' list, -1 when none.
    ''' </summary>
    Public ReadOnly Property IDConfigFile() As Integer
        Get
            Return _IDConfigFile
        End Get
    End Property

    ''' <summary>
    ''' Lists the files of configuration ConfigID and selects the row of IDConfigFile.
    ''' </summary>
    Public Function FillFiles(ByVal ConfigID As Integer, ByVal ConnectionString As String, ByVal IDConfigFile As Integer, ByVal Filter As String) As Boolean
        Try
            Dim aDS As DataSet = New beldaVan.Data.ConfigDB(ConnectionString).GetConfigFileDS(ConfigID)
            _IDConfigFile = IDConfigFile
            grdFiles.ReadOnly = True
            grdFiles.DataSource = New DataView(aDS.Tables(0), Filter, "", DataViewRowState.CurrentRows)
            For Each aRow As System.Windows.Forms.DataGridViewRow In grdFiles.Rows
                If CInt(aRow.Cells("IDConfigFile").Value) = IDConfigFile Then aRow.Selected = True
            Next
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lists a project's files; the FileState column marks those to add (1) or leave (0).
    ''' </summary>
    Public Function FillProject(ByRef aDS As DataSet, ByVal Filter As String) As Boolean
        Try
            grdFiles.DataSource = New DataView(aDS.Tables(0), Filter, "", DataViewRowState.CurrentRows)
            For Each aColumn As System.Windows.Forms.DataGridViewColumn In grdFiles.Columns
                aColumn.ReadOnly = (aColumn.Name <> "FileState")
            Next
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
    End Function

    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        grdFiles.EndEdit()
        If grdFiles.Columns.Contains("IDConfigFile") AndAlso grdFiles.SelectedRows.Count > 0 Then
            _IDConfigFile = CInt(grdFiles.SelectedRows(0).Cells("IDConfigFile").Value)
        End If
    End Sub

End Class
