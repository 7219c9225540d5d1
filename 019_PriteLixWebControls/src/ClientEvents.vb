' Emits client script that wires browser event handlers: a script include of the JsInclude file,
' then one inline block in which the Window and Document event managers each write RegisterEvent
' calls. Callers fill both public EventManager fields through AttachEvent before rendering, and
' the included file has to define RegisterEvent, because the generated lines call it.
Option Strict On
Option Explicit On 

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports PriteLix
Imports System.Web.UI

Public Class ClientEvents : Inherits System.Web.UI.WebControls.WebControl
#Region " Declarations "
    Private registerJsInclude As String
    Public Window As New EventManager
    Public Document As New EventManager
#End Region

    Protected Overrides Sub Render(ByVal output As HtmlTextWriter)
        ' Only Nothing is caught here: an empty JsInclude still renders, with src="".
        If registerJsInclude Is Nothing Then
            output.Write(vbCrLf & "<script language=""JavaScript"">alert('Error:  ClientEvents.JsInclude not set in ASP.NET');</script>")
            Exit Sub
        End If
        output.Write(vbCrLf & "<!-- ClientEvents ASP.NET Control Output -->")
        output.Write(vbCrLf & "<script src=""" & registerJsInclude & """ language=""JavaScript""></script>")
        output.Write(vbCrLf & "<script language=""JavaScript"">")
        Me.Window._Render(output, "window")
        Me.Document._Render(output, "document")
        output.Write(vbCrLf & "</script>")
    End Sub

#Region " Properties "
    Public Property JsInclude() As String
        Get
            Return registerJsInclude
        End Get
        Set(ByVal Value As String)
            registerJsInclude = Value
        End Set
    End Property

#End Region

End Class
