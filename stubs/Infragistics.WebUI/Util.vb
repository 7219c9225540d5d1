' Stand-in for Infragistics.WebUI.Shared.Util: resolving and registering a control's script, style and image folders.
Imports System.Web
Imports System.Web.UI

Namespace Infragistics.WebUI.Shared.Util

    Public NotInheritable Class ClientScript
        Private Sub New()
        End Sub

        ''' <summary>A URL as the browser can use it: "~/" paths are made absolute against the application.</summary>
        Public Shared Function ResolveUrl(ByVal url As String, ByVal control As Control) As String
            If String.IsNullOrEmpty(url) Then Return url
            If url.StartsWith("~") AndAlso control IsNot Nothing Then Return control.ResolveUrl(url)
            Return url
        End Function

        Private Shared Function AsFolder(ByVal dir As String, ByVal control As Control) As String
            Dim s As String = ResolveUrl(dir, control)
            If String.IsNullOrEmpty(s) Then Return String.Empty
            If Not s.EndsWith("/") Then s &= "/"
            Return s
        End Function

        Public Shared Function ResolveCSSDirectory(ByVal dir As String, ByVal control As Control) As String
            Return AsFolder(dir, control)
        End Function

        Public Shared Function ResolveImageDirectory(ByVal dir As String, ByVal control As Control) As String
            Return AsFolder(dir, control)
        End Function

        ''' <summary>Includes the suite's shared script in the page once.</summary>
        Public Shared Sub RegisterCommonScriptResource(ByVal page As Page, ByVal scriptFile As String)
            If page Is Nothing OrElse String.IsNullOrEmpty(scriptFile) Then Return
            page.ClientScript.RegisterClientScriptInclude(GetType(ClientScript), "igCommon", HttpUtility.HtmlAttributeEncode(ResolveUrl(scriptFile, page)))
        End Sub

        ''' <summary>
        ''' Includes a control's script once per key: the file the control names, else the default
        ''' file; a folder (ending in "/") gets the default file name appended.
        ''' </summary>
        Public Shared Sub ResolveAndRegisterClientScriptInclude(ByVal defaultScript As String, ByVal resourceName As String, ByVal scriptFile As String, ByVal defaultFileName As String, ByVal control As Control, ByVal key As String)
            If control Is Nothing OrElse control.Page Is Nothing Then Return
            Dim file As String = If(String.IsNullOrEmpty(scriptFile), defaultScript, scriptFile)
            If String.IsNullOrEmpty(file) Then Return
            If file.EndsWith("/") Then file &= defaultFileName
            control.Page.ClientScript.RegisterClientScriptInclude(GetType(ClientScript), key, HttpUtility.HtmlAttributeEncode(ResolveUrl(file, control)))
        End Sub
    End Class

End Namespace
