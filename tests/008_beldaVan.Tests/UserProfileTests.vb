Imports System.IO
Imports System.Security.Principal
Imports System.Web
Imports System.Web.Hosting
Imports beldaVan.Security
Imports Xunit

Public Class UserProfileTests

    ''' <summary>Only the ALL wildcard and the user's own roles grant a role; a name that merely contains "all" does not.</summary>
    <Fact>
    Public Sub IsInRoleGrantsOnlyTheUsersRolesAndTheAllWildcard()
        Dim context As New HttpContext(New SimpleWorkerRequest("/", Path.GetTempPath(), "default.aspx", "", New StringWriter))
        context.User = New GenericPrincipal(New GenericIdentity("user@localhost"), New String() {"USR"})
        HttpContext.Current = context
        Try
            Assert.True(UserProfile.IsInRole("USR"))
            Assert.True(UserProfile.IsInRole("ALL"))
            Assert.False(UserProfile.IsInRole("SYS"))
            Assert.False(UserProfile.IsInRole("INSTALL"))
        Finally
            HttpContext.Current = Nothing
        End Try
    End Sub

End Class
