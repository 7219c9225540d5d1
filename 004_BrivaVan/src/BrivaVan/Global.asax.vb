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

    End Class

End Namespace
