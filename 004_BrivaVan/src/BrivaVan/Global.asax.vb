Imports System.Web

Namespace BrivaVan

    ''' <summary>
    ''' The site's application class (Global.asax). Each request starts by reading the site's settings: the
    ''' PortalSettings it builds maps the host to its hub in the XMLSettings file and places itself, the connection
    ''' string and the other request keys into Context.Items ("PortalSettings", "connectionString", ...).
    ''' </summary>
    Public Class GlobalApplication
        Inherits HttpApplication

        Protected Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
            Dim settings As New beldaVan.Settings.PortalSettings(Me, Context, Request, Response, Server)
        End Sub

        ''' <summary>
        ''' Runs after the Forms authentication module has read the sign-in cookie. Settings published for this
        ''' request load the user's roles and identity; a request whose settings were not published goes on as it is.
        ''' </summary>
        Protected Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
            Dim settings As beldaVan.Settings.PortalSettings = Context.Items("PortalSettings")
            If Not settings Is Nothing Then settings.Authenticate()
        End Sub

    End Class

End Namespace
