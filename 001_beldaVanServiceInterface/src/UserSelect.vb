' Shows a dialog that lists users from the database as radio-button options so one can be picked
' for a role, greying out users already in a supplied user set. FillUsers is the central routine.
' It stores the role and user set in theRole and theUsers, queries UsersDB.GetAllUsers using the
' record count, the starts-with text, the portal and the chosen search field, and then rebuilds
' mainCheck. Changing the starts-with text, the record count or the search field re-runs FillUsers
' with the stored values. The count and field handlers do nothing until a first FillUsers call has
' set theRole.
#Region " NameSpaces "

Imports Xceed.SmartUI.Controls
Imports Xceed.SmartUI
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports beldaVan.Factory.Configuration
Imports beldaVan.Data
Imports beldaVan.Services

#End Region

Partial Public Class UserSelect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Role and user set from the last FillUsers call, reused by the filter handlers to refill the
    ''' list.
    ''' </summary>
    Friend theRole As Role
    Friend theUsers As DataSet

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        ' A modal dialog closes by setting DialogResult so the caller can read OK or Cancel; a
        ' non-modal one is disposed directly.
        If Me.Modal Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.Dispose()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        If Me.Modal Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            Me.Dispose()
        End If
    End Sub

    Private Sub cboStartsWith_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboStartsWith.TextChanged
        Me.FillUsers(theRole, theUsers)
    End Sub
    ''' <summary>
    ''' Returns False only when an exception escapes the per-row handling; a failing single row is
    ''' published and skipped without changing the result.
    ''' </summary>
    Friend Function FillUsers(ByRef aRole As Role, ByRef dsUsers As DataSet) As Boolean
        Dim aTask As beldaVan.Factory.Task.TaskDefinition

        Dim success As Boolean = True
        Dim selectField As Integer = 0
        Try
            theRole = aRole
            theUsers = dsUsers
            ' ResumeUpdate sits in Finally so the control resumes drawing even if the query
            ' throws.
            mainCheck.SuspendUpdate()
            mainCheck.Items.Clear()

            Dim aTable As System.Data.DataView
            ' aTable holds the users to exclude; when dsUsers is Nothing or has no rows, every
            ' listed user stays selectable.
            If Not dsUsers Is Nothing AndAlso Not dsUsers.Tables(0) Is Nothing AndAlso dsUsers.Tables(0).Rows.Count > 0 Then
                aTable = New DataView(dsUsers.Tables(0))
            Else
                aTable = Nothing
            End If

            If Me.cboSelectBy.SelectedIndex < 0 Then Me.cboSelectBy.Text = "Screen Name"
            Dim nTasks As Integer
            Dim i As Integer

            ' Maps the search field to a code: Screen Name gives 0, Email Address gives 2, and
            ' anything else, including Full Name, gives 1.
            Select Case cboSelectBy.Text
                Case "Screen Name"
                    selectField = 0
                Case "Email Address"
                    selectField = 2
                Case Else
                    selectField = 1
            End Select
            Dim aDB As New UsersDB(aRole.Parent.ConnectionString)
            ' The filter arguments are the maximum record count, the starts-with text, the role's
            ' portal, the field code and -1.
            Dim dsTasks As DataSet = aDB.GetAllUsers(numRecords.Value, cboStartsWith.Text, aRole.PortalID, selectField, -1)
            If dsTasks.Tables(0).Rows.Count > 0 Then
                For i = 0 To dsTasks.Tables(0).Rows.Count - 1
                    Try
                        ' Each result row's DbComboText becomes the node label, and its
                        ' DbComboValue is kept in Tag as the selection value.
                        Dim objItem As New Xceed.SmartUI.Controls.OptionList.RadioButtonNode(CStr(dsTasks.Tables(0).Rows(i)("DbComboText")))
                        objItem.Enabled = True
                        objItem.Tag = dsTasks.Tables(0).Rows(i)("DbComboValue")

                        If Not aTable Is Nothing Then
                            ' For a DbComboValue of 42, the filter is IDUsers='42'; one or more
                            ' matches disables the node, so existing users can't be chosen. The
                            ' filter is cleared afterwards so the next row starts from the full
                            ' table.
                            aTable.RowFilter = "IDUsers='" & dsTasks.Tables(0).Rows(i)("DbComboValue") & "'"
                            nTasks = aTable.Count

                            If nTasks = 0 Then
                                objItem.Enabled = True
                            Else
                                objItem.Enabled = False
                            End If
                            aTable.RowFilter = ""
                        Else
                            objItem.Enabled = True
                        End If

                        mainCheck.Items.Add(objItem)
                    Catch ex As Exception
                        ExceptionManager.Publish(ex)
                    End Try
                Next
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            success = False
        Finally
            mainCheck.ResumeUpdate()
        End Try
        ' OK starts disabled after every refill and is re-enabled by mainCheck_ItemClick only when
        ' an enabled node is clicked.
        Me.cmdOk.Enabled = False
        Return success
    End Function

    Private Sub numRecords_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numRecords.ValueChanged
        If theRole Is Nothing Then Return
        Me.FillUsers(theRole, theUsers)
    End Sub

    Private Sub UserSelect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.cboSelectBy.Items.Clear()
        Me.cboSelectBy.Items.Add("Full Name")
        Me.cboSelectBy.Items.Add("Screen Name")
        Me.cboSelectBy.Items.Add("Email Address")
        Me.cboSelectBy.Text = "Full Name"
    End Sub

    Private Sub cboSelectBy_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSelectBy.SelectedIndexChanged
        If theRole Is Nothing Then Return
        Me.FillUsers(theRole, theUsers)
    End Sub

    Private Sub mainCheck_ItemClick(ByVal sender As Object, ByVal e As Xceed.SmartUI.SmartItemClickEventArgs) Handles mainCheck.ItemClick
        If e.Item.IsEnabled Then Me.cmdOk.Enabled = True
    End Sub
End Class

#Region " ListItem Class "

''' <summary>
''' Display wrapper whose ToString returns title, so list controls show the title; value is not set
''' by the constructor.
''' </summary>
Public Class ListItem

    ' Information variables
    Public title As String
    Public value As Integer

    ' Instance constructors
    Public Sub New(ByVal aTitle As String)
        Me.title = aTitle
    End Sub

    'Methods
    Public Overrides Function ToString() As String
        Return Me.title
    End Function

End Class
#End Region
