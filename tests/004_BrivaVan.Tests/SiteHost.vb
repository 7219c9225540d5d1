Imports System.Data
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Web.Compilation
Imports System.Web.Hosting

''' <summary>
''' Runs in the site's own application domain (a copy of the site folder with this assembly in its bin), where
''' its pages are compiled from their markup. The settings object a page needs is made behind its licence check.
''' </summary>
Partial Public Class SiteHost
    Inherits MarshalByRefObject

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ''' <summary>Starts a request for the page, with what the request start would have stored.</summary>
    Private Shared Function NewContext(ByVal page As String, ByVal query As String, ByVal output As TextWriter) As HttpContext
        Dim context As New HttpContext(New SimpleWorkerRequest(page, query, output))
        HttpContext.Current = context
        context.Items("Start.Desktop") = "template.aspx"
        context.Items("System.Address") = "http://localhost:8080/"
        context.Items("System.CurrentRoot") = "/"
        Dim settings As New beldaVan.Settings.PortalSettings()
        Dim application As New Global.BrivaVan.GlobalApplication
        GetType(HttpApplication).GetField("context", Flags).SetValue(application, context)
        GetType(beldaVan.Settings.PortalSettings).GetField("Context", Flags).SetValue(settings, context)
        GetType(beldaVan.Settings.PortalSettings).GetField("Request", Flags).SetValue(settings, context.Request)
        GetType(beldaVan.Settings.PortalSettings).GetField("Response", Flags).SetValue(settings, context.Response)
        GetType(beldaVan.Settings.PortalSettings).GetField("Application", Flags).SetValue(settings, application)
        context.Items("PortalSettings") = settings
        Return context
    End Function

    ''' <summary>
    ''' A page holding one control of the site in its form, as the page template holds the sign-in box; a path
    ''' ending in #&lt;id&gt; holds only the control of that id the markup declares.
    ''' </summary>
    Private Class ControlPage
        Inherits UI.Page

        Private ReadOnly _path As String

        Public Sub New(ByVal path As String)
            _path = path
            EnableEventValidation = False
        End Sub

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            Dim form As New UI.HtmlControls.HtmlForm
            Controls.Add(form)
            Dim control As UI.Control = LoadControl(_path.Split("#"c)(0))
            control.ID = "box"
            form.Controls.Add(If(_path.Contains("#"), control.FindControl(_path.Split("#"c)(1)), control))
            MyBase.OnInit(e)
        End Sub
    End Class

    ''' <summary>
    ''' Processes the page (a control on a page of its own, where its controls are named box$&lt;id&gt;), with the
    ''' sections of a sections table; returns its redirect target, its output, the exception it ended with and what
    ''' it published.
    ''' </summary>
    Public Function Run(ByVal page As String, ByVal query As String, Optional ByVal sections As DataTable = Nothing) As String()
        Dim output As New StringWriter
        Dim published As New StringWriter
        Dim listener As New TextWriterTraceListener(published)
        Trace.Listeners.Add(listener)
        Dim context As HttpContext = NewContext(page, query, output)
        If sections IsNot Nothing Then GetType(beldaVan.Settings.PortalSettings).GetField("_SectionTypes", Flags).SetValue(context.Items("PortalSettings"), New beldaVan.Data.Sections("", Nothing, sections.DefaultView))
        Dim mapping As Configuration.UrlMapping = CType(Configuration.WebConfigurationManager.GetSection("system.web/urlMappings"), Configuration.UrlMappingsSection).UrlMappings("~/" & page)
        If mapping IsNot Nothing Then page = mapping.MappedUrl.Substring(2)
        Dim handler As IHttpHandler
        If page.Contains(".ascx") Then
            handler = New ControlPage("~/" & page)
        Else
            handler = CType(BuildManager.CreateInstanceFromVirtualPath("~/" & page, GetType(UI.Page)), IHttpHandler)
        End If
        Dim failure As String = ""
        Try
            handler.ProcessRequest(context)
        Catch ex As Exception
            While ex.InnerException IsNot Nothing : ex = ex.InnerException : End While
            failure = ex.GetType.Name & ": " & ex.Message & ex.StackTrace
        End Try
        context.Response.Flush()
        Trace.Listeners.Remove(listener)
        Return New String() {context.Response.RedirectLocation, output.ToString, failure, published.ToString}
    End Function

    ''' <summary>
    ''' Processes the control on a page of its own, with the page helper it reads (made behind its licence check) and a
    ''' user and portal with no skins of their own; returns the output, or the exception it ended with, and the control.
    ''' </summary>
    Private Function Show(ByVal control As String, ByVal query As String) As Object()
        Dim output As New StringWriter
        Dim context As HttpContext = NewContext("default.aspx", query, output)
        Dim settings As beldaVan.Settings.PortalSettings = CType(context.Items("PortalSettings"), beldaVan.Settings.PortalSettings)
        context.Items("System.Utilities") = FormatterServices.GetUninitializedObject(GetType(beldaVan.Support.Utilities))
        settings.CurrentUser = New beldaVan.Security.UserProfile
        GetType(beldaVan.Settings.PortalSettings).GetField("_Utilities", Flags).SetValue(settings, context.Items("System.Utilities"))
        Dim page As New ControlPage("~/" & control)
        Try
            CType(page, IHttpHandler).ProcessRequest(context)
        Catch ex As Exception
            Return New Object() {ex.GetBaseException.ToString, Nothing}
        End Try
        context.Response.Flush()
        Return New Object() {output.ToString, page.FindControl("box")}
    End Function

    ''' <summary>The query of a postback of the output given, as the browser sends it: its view state and the fields.</summary>
    Private Shared Function PostBack(ByVal output As Object, ByVal fields As String) As String
        Return "__VIEWSTATE=" & HttpUtility.UrlEncode(Regex.Match(CStr(output), "id=""__VIEWSTATE"" value=""([^""]*)""").Groups(1).Value) & "&" & fields
    End Function

    ''' <summary>
    ''' Raises the site's AuthenticateRequest for a request to the page, signed in as the Forms module leaves it;
    ''' returns the redirect target.
    ''' </summary>
    Public Function AuthenticateRequest(ByVal page As String, ByVal user As String) As String
        Dim context As HttpContext = NewContext(page, "", New StringWriter)
        context.User = New System.Security.Principal.GenericPrincipal(New System.Web.Security.FormsIdentity(New System.Web.Security.FormsAuthenticationTicket(user, False, 30)), New String() {})
        Dim application As Object = GetType(beldaVan.Settings.PortalSettings).GetField("Application", Flags).GetValue(context.Items("PortalSettings"))
        GetType(Global.BrivaVan.GlobalApplication).GetMethod("Application_AuthenticateRequest", Flags).Invoke(application, New Object() {application, EventArgs.Empty})
        Return context.Response.RedirectLocation
    End Function

End Class
