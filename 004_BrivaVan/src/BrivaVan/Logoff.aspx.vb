Imports System.Web.Security

Namespace BrivaVan
    ''' <summary>
    ''' Log off (logoff.aspx, the banner's logout link): records the logout in the users' data class, ends the forms
    ''' sign-in and the roles cookie that UserProfile.SetCookie writes, then goes back to the site.
    ''' </summary>
    Public Class Logoff
        Inherits System.Web.UI.Page

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Dim objUser As New beldaVan.Data.UsersDB(CType(Context.Items("connectionString"), String))
            objUser.Logout(CStr(Context.Items("User.UserID")), CInt(Context.Items("User.CustID")))
            FormsAuthentication.SignOut()
            Response.Cookies("portalroles").Expires = Date.Now.AddYears(-1)
            Response.Redirect(CType(Context.Items("System.Address"), String))
        End Sub

    End Class
End Namespace
