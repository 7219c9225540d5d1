' Provides a form for entering a new user's full name, screen name, email, password, approval flag
' and portal. BuildPortals fills the portal list from the role passed in and keeps that role for
' later lookups. Every edit and every portal change re-runs VerifyCustomer, which colours empty
' required fields pink, checks the email address, stores the chosen portal's ID in PortalID and
' enables OK only when every required check passes. The email lookup reads its connection string
' through the stored role, so BuildPortals should run before an email is entered.
Imports beldaVan.Factory.Configuration
Imports Microsoft.ApplicationBlocks.ExceptionManagement


Partial Public Class NewUser

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Set by BuildPortals. Its fourth ancestor supplies the portals, and its direct Parent
    ''' supplies the connection string for the email check.
    ''' </summary>
    Friend theRole As Role

    ''' <summary>
    ''' A value of -1 means no portal is chosen. BuildPortals resets it, and VerifyCustomer
    ''' overwrites it from the selected item.
    ''' </summary>
    Private _PortalID As Integer

    Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            _PortalID = Value
        End Set
    End Property

    ''' <summary>
    ''' In a modal dialog, setting DialogResult closes the form and lets the caller read the fields.
    ''' Otherwise the form is disposed here.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If Modal = True Then
            DialogResult = DialogResult.OK
        Else
            Me.Dispose()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        If Modal = True Then
            DialogResult = DialogResult.Cancel
        Else
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only if at least one portal is enumerated. After an exception it returns the
    ''' Boolean default, False, once the exception is published.
    ''' </summary>
    Friend Function BuildPortals(ByVal aRole As Role) As Boolean
        Dim f As Boolean

        Try
            theRole = aRole

            ' Clear the portal combobox
            cboPortal.Items.Clear()

            ' Add a default none
            cboPortal.Items.Add(theRole.Parent.Parent.Parent.Parent.DefaultPortal)

            ' The default portal is added first. The prompt text and the -1 ID stand until the
            ' user picks an item.
            Me.cboPortal.Text = "Select a portal"
            _PortalID = -1

            ' Add all the portals
            For Each portal As beldaVan.Factory.Portal.PortalMaster In theRole.Parent.Parent.Parent.Parent
                ' f turns True at the first portal, so an empty portal collection yields False.
                Me.cboPortal.Items.Add(portal)
                f = True
            Next

            Return f

        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
        End Try
    End Function

    Private Sub txtFullname_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFullname.TextChanged
        ' Verify everything
        VerifyCustomer()
    End Sub

    Private Sub txtScreenname_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtScreenname.TextChanged
        'Verify everything
        VerifyCustomer()
    End Sub

    Private Sub txtEmail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmail.TextChanged
        ' Verify everything
        VerifyCustomer()
    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged
        ' Verify everyone
        VerifyCustomer()
    End Sub

    Private Sub chkApproved_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkApproved.CheckedChanged
        ' Verify everyone
        VerifyCustomer()
    End Sub

    ''' <summary>
    ''' Checks every field in turn rather than stopping at the first failure, so all empty fields
    ''' are highlighted at once. For example, with only the screen name empty, that box turns pink,
    ''' returned becomes False and OK stays disabled.
    ''' </summary>
    Friend Function VerifyCustomer() As Boolean
        ' Verify all the values
        Dim f, returned As Boolean : returned = True

        Try
            If txtFullname.Text.Length = 0 Then
                txtFullname.BackColor = Color.Pink
                returned = False
            Else
                txtFullname.BackColor = System.Drawing.SystemColors.Window
            End If

            If txtScreenname.Text.Length = 0 Then
                txtScreenname.BackColor = Color.Pink
                returned = False
            Else
                txtScreenname.BackColor = System.Drawing.SystemColors.Window
            End If

            If txtPassword.Text.Length = 0 Then
                txtPassword.BackColor = Color.Pink
                returned = False
            Else
                txtPassword.BackColor = System.Drawing.SystemColors.Window
            End If

            If txtEmail.Text.Length = 0 Then
                txtEmail.BackColor = Color.Pink
                returned = False
            Else
                ' Verify whether the email is in use
                txtEmail.BackColor = System.Drawing.SystemColors.Window

                ' Check the email address
                Dim v As New ActiveUp.Mail.Validation.Validator
                ' The database lookup runs only for syntactically valid addresses. A registered
                ' address or a malformed one turns the text red.
                If v.ValidateSyntax(txtEmail.Text) = True Then
                    Dim usersDB As New Data.UsersDB(theRole.Parent.ConnectionString)

                    ' Check whether the email address has been registered with the system
                    If usersDB.IsEmailExist(txtEmail.Text) = False Then
                        Me.txtEmail.ForeColor = System.Drawing.SystemColors.WindowText
                    Else
                        Me.txtEmail.ForeColor = System.Drawing.Color.Red
                    End If
                Else
                    Me.txtEmail.ForeColor = System.Drawing.Color.Red
                End If
            End If

            ' Check the portal combo
            If cboPortal.SelectedItem Is Nothing Then
                cboPortal.BackColor = Color.Pink
                returned = False
            Else
                ' Verify portal
                _PortalID = DirectCast(cboPortal.SelectedItem, beldaVan.Factory.Portal.PortalMaster).ID
                If PortalID = -1 Then
                    returned = False
                    cboPortal.BackColor = Color.Pink
                Else
                    cboPortal.BackColor = System.Drawing.SystemColors.Window
                End If
            End If

            ' Assign the values
            Me.cmdOK.Enabled = returned

        Catch ex As System.Exception
            ' If an exception occurs, OK keeps its previous enabled state, and the result is
            ' whatever had been gathered so far.
            ExceptionManager.Publish(ex)
        End Try
        Return returned
    End Function

    Private Sub NewUser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs before any input, so required fields start out highlighted and OK starts disabled.
        VerifyCustomer()

        ' Set the user description
        Me.lblUserAccess.Text = "-1 = Blocks users access to the portal" + ControlChars.CrLf + _
                "0 = Grants users access to the portal" + ControlChars.CrLf + _
                "1 = Permits users access to the modules" + ControlChars.CrLf + _
                ControlChars.CrLf + _
                "All other values are reserved for developers"

        ' Four access levels are added in this order, with "No Access" shown first.
        cboModule.Items.Add("No Access")
        cboModule.Items.Add("View Only")
        cboModule.Items.Add("Edit Access")
        cboModule.Items.Add("Edit & Delete")
        cboModule.Text = "No Access"
    End Sub


    Private Sub cboPortal_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPortal.SelectedIndexChanged
        ' Reselecting a portal updates PortalID and the OK state.
        VerifyCustomer()
    End Sub
End Class
