' Routes a request for the portal's start page to the configured desktop or mobile start file, and
' uses template.aspx when none is set. Its inputs are request-scoped Context.Items entries and the
' PortalSettings object, which SetCurrentFile updates before each hand-off. When IsRoot is true
' the target runs in the same request through Server.Transfer; otherwise the browser is redirected
' to an address built from System.Address. Other failures are published, then shown in detail to
' SYS users or turned into a redirect to the error page.
Option Explicit On 

Imports System.Convert
Imports System.Data.SqlTypes
Imports System.Web.Mail

Imports System.Diagnostics
Imports System.Security
Imports System.ComponentModel
Imports System.ComponentModel.Design

Imports Microsoft.VisualBasic

Imports System.Web.UI

Imports Infragistics.WebUI.UltraWebGrid.ExcelExport

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Web.Configuration
Imports beldaVan.Core.Support
Imports beldaVan.Core
Imports System.Web.UI.WebControls

Imports System.Web.Mobile

Namespace BrivaVan
    Public Class CDefault
        Inherits System.Web.UI.Page


#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        'NOTE: The following placeholder declaration is required by the Web Form Designer.
        'Do not delete or move it.
        Private designerPlaceholderDeclaration As System.Object

        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()
        End Sub

#End Region

        ''' <summary>
        ''' Read once when the page is constructed, so it is Nothing if no earlier step stored
        ''' "PortalSettings" for this request; the catch block checks for that case before using it.
        ''' </summary>
        Private _portalSettings As beldaVan.Settings.PortalSettings = CType(System.Web.HttpContext.Current.Items("PortalSettings"), beldaVan.Settings.PortalSettings)

        ''' <summary>
        ''' Every path through the Try ends in Response.Redirect or Server.Transfer, which end the
        ''' request by raising ThreadAbortException, so the catch block must tell that normal exit
        ''' apart from real errors.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Try

                ' A missing entry is Nothing, which converts to False, so the custom redirect only
                ' happens when the flag was explicitly set.
                If Context.Items("Start.Redirect") Then
                    Response.Redirect(CStr(Context.Items("Start.Custom")))
                End If

                ' The browser capability is compared as the string "true", so any other value,
                ' including a missing one, takes the desktop branch.
                If Request.Browser.Item("IsMobileDevice") = "true" Then
                    ' A missing or empty value falls through to the template.aspx default below.
                    If Context.Items("Start.Mobile") <> "" Then
                        _portalSettings.SetCurrentFile(CStr(Context.Items("Start.Mobile")))
                        If _portalSettings.IsRoot = True Then
                            ' In the root case the mobile path is transferred as stored, without
                            ' the System.CurrentRoot prefix or elid parameter used on the desktop
                            ' side.
                            Server.Transfer(CStr(Context.Items("Start.Mobile")))
                        Else
                            Response.Redirect(Context.Items("System.Address") & Context.Items("Start.Mobile"))
                        End If
                    Else
                        ' Overwrites an existing empty entry or adds a new one, so later reads of
                        ' Start.Mobile, here and in the transferred page, see template.aspx.
                        If Context.Items.Contains("Start.Mobile") = True Then
                            Context.Items("Start.Mobile") = "template.aspx"
                        Else
                            Context.Items.Add("Start.Mobile", "template.aspx")
                        End If
                        _portalSettings.SetCurrentFile(CStr(Context.Items("Start.Mobile")))
                        If _portalSettings.IsRoot = True Then
                            ' This branch transfers to the value returned by SetCurrentFile, not
                            ' to the raw Start.Mobile string.
                            Server.Transfer(_portalSettings.SetCurrentFile(CStr(Context.Items("Start.Mobile"))))
                        Else
                            Response.Redirect(Context.Items("System.Address") & Context.Items("Start.Mobile"))
                        End If
                    End If
                Else
                    ' Same missing-or-empty test as the mobile branch.
                    If Context.Items("Start.Desktop") <> "" Then
                        _portalSettings.SetCurrentFile(CStr(Context.Items("Start.Desktop")))
                        If _portalSettings.IsRoot = True Then
                            ' A nonzero elID is carried to the target as a query parameter; for
                            ' example root "/p/", file "home.aspx" and elID 7 give
                            ' "/p/home.aspx?elid=7".
                            If Context.Items("System.elID") <> 0 Then
                                Server.Transfer(Context.Items("System.CurrentRoot") & Context.Items("Start.Desktop") & "?elid=" & Context.Items("System.elID"))
                            Else
                                Server.Transfer(Context.Items("System.CurrentRoot") & Context.Items("Start.Desktop"))
                            End If
                        Else
                            ' Outside the root, the same file and elid are appended to
                            ' System.Address and sent to the browser instead.
                            If Context.Items("System.elID") <> 0 Then
                                Response.Redirect(Context.Items("System.Address") & Context.Items("Start.Desktop") & "?elid=" & Context.Items("System.elID"))
                            Else
                                Response.Redirect(Context.Items("System.Address") & Context.Items("Start.Desktop"))
                            End If
                        End If
                    Else
                        ' Stores the template.aspx default the same way as the mobile branch, then
                        ' repeats the root/elid choice with it.
                        If Context.Items.Contains("Start.Desktop") = True Then
                            Context.Items("Start.Desktop") = "template.aspx"
                        Else
                            Context.Items.Add("Start.Desktop", "template.aspx")
                        End If
                        _portalSettings.SetCurrentFile(CStr(Context.Items("Start.Desktop")))
                        If _portalSettings.IsRoot = True Then
                            If Context.Items("System.elID") <> 0 Then
                                Server.Transfer(Context.Items("System.CurrentRoot") & Context.Items("Start.Desktop") & "?elid=" & Context.Items("System.elID"))
                            Else
                                Server.Transfer(Context.Items("System.CurrentRoot") & Context.Items("Start.Desktop"))
                            End If
                        Else
                            If Context.Items("System.elID") <> 0 Then
                                Response.Redirect(Context.Items("System.Address") & Context.Items("Start.Desktop") & "?elid=" & Context.Items("System.elID"))
                            Else
                                Response.Redirect(Context.Items("System.Address") & Context.Items("Start.Desktop"))
                            End If
                        End If
                    End If
                End If

            Catch ex As Exception
                ' ThreadAbortException is the expected result of the redirects and transfers
                ' above, so it is not published.
                If ex.GetType() Is GetType(System.Threading.ThreadAbortException) Then
                    'do not report this...
                Else
                    ' Every other exception is published with request details before anything is
                    ' shown to the user.
                    ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                    ' Only SYS users see the message, a suggestion, the source and the stack trace
                    ' written into the page.
                    If User.IsInRole("SYS") Then
                        Me.Page.Controls.Add(New LiteralControl("<b>" & ex.Message & "</b>"))
                        Dim strSuggestion As String
                        ' With no portal settings the suggestion lookup is skipped.
                        If _portalSettings Is Nothing Then
                            strSuggestion = "No suggestion"
                        Else
                            strSuggestion = Utilities.ReturnErrorMessage(ex)
                        End If
                        ' The "Best Guess" line is added only when there is a non-empty
                        ' suggestion.
                        If strSuggestion.Length > 0 Then
                            Me.Page.Controls.Add(New LiteralControl("<br>Best Guess:" & strSuggestion))
                        End If
                        Me.Page.Controls.Add(New LiteralControl("<hr><hr><hr>" & ex.Source & "<hr>" & ex.StackTrace))
                    Else
                        ' Non-SYS users are redirected rather than shown error details.
                        Try
                            ' Falls back to restricted.htm when settings are missing, no error
                            ' page is set, or the URL already contains the error page, so a
                            ' failing error page never redirects to itself. The URL and the setting
                            ' are both lowered.
                            If _portalSettings Is Nothing Or (Context.Items("Common.Error") Is Nothing OrElse Context.Items("Common.Error") = "" OrElse Request.Url.AbsoluteUri.ToLower.IndexOf(CStr(Context.Items("Common.Error")).ToLower) > -1) Then
                                Response.Redirect((Context.Items("Return.Address") & "restricted.htm"))
                            Else
                                ' The error page link is built through the portal's own link
                                ' helper.
                                Response.Redirect(_portalSettings.Utilities.BuildLink(Context.Items("Common.Error"), "", False, False))
                            End If
                        Catch exn As Exception
                            ' The redirect itself normally ends in ThreadAbortException; only
                            ' other failures of the error handling are published.
                            If exn.GetType() IsNot GetType(System.Threading.ThreadAbortException) Then
                                ExceptionManager.Publish(exn, AdditionalInfo.SetInfo(Context))
                            End If
                        End Try
                    End If
                End If
            End Try

        End Sub

    End Class
End Namespace
