' A Windows Forms dialog for creating or editing one menu entry. A caller fills it first with
' LoadMenuList for a new entry (blank fields) or LoadMenu for an existing one (fields copied from
' the entry). Both fill the group combo with the distinct group names of a menu list. Every text
' change re-runs ValidateMenu, which marks empty required fields pink and enables OK only when all
' of them pass. OK and Cancel set DialogResult when shown modally and dispose the form otherwise.
Option Strict Off
Option Explicit On 

Imports beldaVan.Factory

Public Class NewMenu

    ''' <summary>
    ''' Used as a set of distinct group names: keys are group names, values are empty strings, and
    ''' each Load call clears and rebuilds it.
    ''' </summary>
    Private aHash As New Hashtable
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Prepares the form for a new entry; it always returns True.
    ''' </summary>
    Friend Function LoadMenuList(ByVal aMenulist As Configuration.MenuList) As Boolean
        aHash.Clear()
        Dim entry As Configuration.Menu
        For Each entry In aMenulist
            ' Duplicate group names are skipped, so entries in groups "A", "B", "A" give a combo
            ' holding "A" and "B", in Hashtable order rather than list order.
            If Not aHash.ContainsKey(entry.GroupName) Then aHash.Add(entry.GroupName, "")
        Next

        txtUserDataString.Text = ""
        txtURLMenu.Text = ""
        txtImgMenu.Text = ""
        txtTitle.Text = ""
        txtDescription.Text = ""
        txtName.Text = ""

        Dim key As String
        cboGroups.Items.Clear()
        If aHash.Count > 0 Then
            For Each key In aHash.Keys
                cboGroups.Items.Add(key)
            Next
        End If

        ' ValidateMenu compares against this exact prompt text, so changing it here means changing
        ' it there too.
        cboGroups.Text = "Select a group or enter a new one."

        Return True
    End Function
    ''' <summary>
    ''' Prepares the form to edit an existing entry, offering the groups of the list that owns it;
    ''' it always returns True.
    ''' </summary>
    Friend Function LoadMenu(ByVal aMenu As Configuration.Menu) As Boolean
        aHash.Clear()
        Dim entry As Configuration.Menu
        For Each entry In aMenu.Parent
            If Not aHash.ContainsKey(entry.GroupName) Then aHash.Add(entry.GroupName, "")
        Next

        txtUserDataString.Text = aMenu.UserDataString
        txtURLMenu.Text = aMenu.urlMenu
        txtImgMenu.Text = aMenu.imgMenu
        txtTitle.Text = aMenu.Title
        txtDescription.Text = aMenu.Description
        txtName.Text = aMenu.Name

        Dim key As String
        cboGroups.Items.Clear()
        If aHash.Count > 0 Then
            For Each key In aHash.Keys
                cboGroups.Items.Add(key)
            Next
            ' The entry's group name is shown only when at least one group was found; otherwise
            ' the combo text is left as it was.
            cboGroups.Text = aMenu.GroupName
        End If

        Return True
    End Function
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' A modal dialog closes by setting DialogResult; a modeless form has no caller waiting on
        ' that, so it is disposed instead.
        If Modal Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Me.Dispose()
        End If
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        If Modal Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Else
            Me.Dispose()
        End If
    End Sub
    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        ValidateMenu()
    End Sub
    Private Sub txtTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.TextChanged
        ValidateMenu()
    End Sub
    Private Sub txtURLMenu_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtURLMenu.TextChanged
        ValidateMenu()
    End Sub
    Private Sub txtImgMenu_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImgMenu.TextChanged
        ValidateMenu()
    End Sub
    ''' <summary>
    ''' Name, title, menu URL, image and group are required; description and user data are not
    ''' checked. For example, a title of "" turns that box pink and disables OK even when every
    ''' other field is filled.
    ''' </summary>
    Private Sub ValidateMenu()
        Dim aboolValidate As Boolean = True
        Try
            'Validate Name
            If txtName.Text.Length = 0 Then
                txtName.BackColor = System.Drawing.Color.Pink
                aboolValidate = False
            Else
                txtName.BackColor = System.Drawing.SystemColors.Window
            End If

            'Validate Title
            If txtTitle.Text.Length = 0 Then
                txtTitle.BackColor = System.Drawing.Color.Pink
                aboolValidate = False
            Else
                txtTitle.BackColor = System.Drawing.SystemColors.Window
            End If
            'Validate URLMenu
            If txtURLMenu.Text.Length = 0 Then
                txtURLMenu.BackColor = System.Drawing.Color.Pink
                aboolValidate = False
            Else
                txtURLMenu.BackColor = System.Drawing.SystemColors.Window
            End If
            'Validate ImgMenu
            If txtImgMenu.Text.Length = 0 Then
                txtImgMenu.BackColor = System.Drawing.Color.Pink
                aboolValidate = False
            Else
                txtImgMenu.BackColor = System.Drawing.SystemColors.Window
            End If
            'Validate cboGroups
            If cboGroups.Text = "Select a group or enter a new one." Or cboGroups.Text.Length = 0 Then
                cboGroups.BackColor = System.Drawing.Color.Pink
                aboolValidate = False
            Else
                cboGroups.BackColor = System.Drawing.SystemColors.Window
            End If

            cmdOK.Enabled = aboolValidate
        Catch ex As Exception
            ' Errors are published and not rethrown, so OK keeps whatever state it had before.
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Changes here re-run validation even though this field is never checked.
    ''' </summary>
    Private Sub txtUserDataString_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserDataString.TextChanged
        ValidateMenu()
    End Sub

    Private Sub txtDescription_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged
        ValidateMenu()
    End Sub

    Private Sub cboGroups_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroups.TextChanged
        ValidateMenu()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' Validates once on load so the pink marks and OK state match the loaded values before any
        ' edit.
        Me.ValidateMenu()
    End Sub

End Class
