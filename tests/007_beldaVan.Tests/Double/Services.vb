' Test double of the site's config, users and stats web services (part 004), for the connector's tests: the same SOAP
' namespaces and methods, on part 008's service base (Ping, and the check of the WSE token and signature).
Imports System.Web.Services
Imports System.Xml

''' <summary>The one user and portal the double knows.</summary>
Public NotInheritable Class Known
    Public Const Email As String = "ada@example.org"
    Public Const Password As String = "analytical"
    Public Const FullName As String = "Ada Lovelace"
    Public Const IDUsers As Integer = 12
    Public Const PortalID As Integer = 3
End Class

''' <summary>Gives the password of the user named in the token (WSServer:WSPort~Email, as the connector names it).</summary>
Public Class TokenManager
    Inherits Microsoft.Web.Services2.Security.Tokens.UsernameTokenManager

    Public Sub New()
    End Sub

    Public Sub New(ByVal nodes As XmlNodeList)
        MyBase.New(nodes)
    End Sub

    Protected Overrides Function AuthenticateToken(ByVal token As Microsoft.Web.Services2.Security.Tokens.UsernameToken) As String
        If token.Username.Substring(token.Username.IndexOf("~") + 1) = Known.Email Then Return Known.Password
        Return Nothing
    End Function
End Class

<WebService(Namespace:="http://tempuri.org/Services/Config")> _
Public Class ConfigService
    Inherits beldaVan.Services.BaseClass

    Public Sub New()
        Context.Items("System.PortalID") = Known.PortalID
    End Sub

    <WebMethod()> Public Function GetConfigPathsDS(ByVal PortalID As Integer) As DataSet
        If Authenticater() Then
            Dim ds As New DataSet
            Dim paths As DataTable = ds.Tables.Add("ConfigPaths")
            paths.Columns.Add("ConfigName")
            paths.Columns.Add("SettingName")
            paths.Columns.Add("SettingValue")
            paths.Rows.Add("Images", "ImagePath", "/portal" & PortalID & "/images")
            Return ds
        End If
        Return Nothing
    End Function
End Class

<WebService(Namespace:="http://tempuri.org/Services/Users")> _
Public Class UsersService
    Inherits beldaVan.Services.BaseClass

    <WebMethod()> Public Function GetSingleUserByEmailDS(ByVal Email As String) As DataSet
        If Authenticater() Then
            Dim ds As New DataSet
            Dim users As DataTable = ds.Tables.Add("Users")
            users.Columns.Add("IDUsers", GetType(Integer))
            users.Columns.Add("FullName")
            If Email = Known.Email Then users.Rows.Add(Known.IDUsers, Known.FullName)
            Return ds
        End If
        Return Nothing
    End Function

    <WebMethod()> Public Function GetRolesByEmailDS(ByVal Email As String, ByVal PortalID As Integer) As DataSet
        If Authenticater() Then
            Dim ds As New DataSet
            Dim roles As DataTable = ds.Tables.Add("Roles")
            roles.Columns.Add("RoleCode")
            If Email = Known.Email AndAlso PortalID = Known.PortalID Then
                roles.Rows.Add("WSE")
                roles.Rows.Add("ADMIN")
            End If
            Return ds
        End If
        Return Nothing
    End Function
End Class

<WebService(Namespace:="http://tempuri.org/services/stats")> _
Public Class StatsService
    Inherits beldaVan.Services.BaseClass

    ''' <summary>True when the update arrives with Release 1, the one release the double takes.</summary>
    <WebMethod()> Public Function UpdatePageHistory(ByVal IDPageHistory As Integer, ByVal CustomersID As Integer, ByVal UsersID As Integer, ByVal PortalID As Integer, ByVal ElementsID As Integer, ByVal PreLocation As String, ByVal Location As String, ByVal IPAddress As String, ByVal DateStamp As Date, ByVal ReturnTo As Integer, ByVal Release As Integer) As Boolean
        Return Authenticater() AndAlso Release = 1
    End Function
End Class
