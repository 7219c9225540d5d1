Namespace BrivaVan
    ''' <summary>
    ''' The sign-in box (commonmodules/signin.ascx) the page template shows anonymous visitors when AutoLogin is on:
    ''' the e-mail and password are checked by the users' data class, and a known user gets the sign-in and roles
    ''' cookies through UserProfile.SetCookie, which then sends the user on into the site.
    ''' </summary>
    Public Class SignIn
        Inherits System.Web.UI.UserControl

        Protected WithEvents email As System.Web.UI.WebControls.TextBox
        Protected WithEvents password As System.Web.UI.WebControls.TextBox
        Protected WithEvents RememberCheckbox As System.Web.UI.WebControls.CheckBox
        Protected WithEvents SigninBtn As System.Web.UI.WebControls.Button
        Protected WithEvents Message As System.Web.UI.WebControls.Label

        Private Sub SigninBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SigninBtn.Click
            Dim objUser As New beldaVan.Data.UsersDB(CType(Context.Items("connectionString"), String))
            If objUser.Login(email.Text, password.Text).Length > 0 Then
                beldaVan.Security.UserProfile.SetCookie(email.Text, objUser.IsEmailExist(email.Text), RememberCheckbox.Checked, Context, Response, "")
            Else
                Message.Text = "Login failed"
            End If
        End Sub

    End Class
End Namespace
