Imports beldaVan
Imports beldaVan.Settings
Imports beldaVan.Core.url
Imports beldaVan.Core.Support.Utilities

Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace BrivaVan.EditMods

    Public Class FileEdit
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
        ''' Read once when the page object is constructed, so the PortalSettings entry must already
        ''' be in HttpContext.Items for this request; every handler below shares this instance.
        ''' </summary>
        Private _portalSettings As PortalSettings = CType(System.Web.HttpContext.Current.Items("PortalSettings"), PortalSettings)

        ''' <summary>
        ''' Keeps the relative path of the file being edited in ViewState, keyed by the page's
        ''' UniqueID, so the path taken from the request on the first load is still known when the
        ''' save button posts back.
        ''' </summary>
        Public Property SourceFile() As String
            Get
                Return CType(ViewState(Me.UniqueID & "_SourceFile"), String)
            End Get
            Set(ByVal Value As String)
                ViewState(Me.UniqueID & "_SourceFile") = Value
            End Set
        End Property

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

            ' Stylesheet setup runs on every request, postbacks included, and its Boolean result
            ' is not checked here.
            SetPageDirectives()


            ' The file is read only on the first request, because Page_Load runs before the click
            ' handler and setting sEditor.Text on a postback would replace the edited text before
            ' it is saved.
            If Not Page.IsPostBack Then
                If Security.UserProfile.IsInRole("SYS") Then
                    If Not Request("Source") Is Nothing Then
                        SourceFile = CType(Request("Source"), String)
                        ' Source is a virtual path, and Server.MapPath turns it into the physical
                        ' path the reader needs.
                        sEditor.Text = _portalSettings.Utilities.ReadFile(Server.MapPath(SourceFile))
                    Else
                        theMessage2.setMessage("Source file missing.", TypMessages.Failure)
                    End If
                Else
                    theMessage2.setMessage("Access denied - Only System Administrators may edit files directly.", TypMessages.Failure)
                End If
            End If

        End Sub


        ''' <summary>
        ''' Sets the href of the pdCSS link by trying stylesheet candidates in order and taking the
        ''' first one ValidateFile accepts, with a built portal.css link as the last resort; returns
        ''' True on completion, or, after publishing an exception, the default False.
        ''' </summary>
        Private Function SetPageDirectives() As Boolean


            Try
                If Not pdCSS Is Nothing Then ' if all necessary controls exist on the page
                    Dim sCssPath As String
                    ' The user's own skin is tried first only when that skin is enabled, the
                    ' active element's SkinsID is -1 and the portal is skinable; And evaluates all
                    ' three operands.
                    If _portalSettings.CurrentUser.Skin.Enable And _portalSettings.ActiveElement.SkinsID = -1 And _portalSettings.IsSkinable <> False Then
                        sCssPath = CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.CurrentUser.Skin.CSSPath
                        If _portalSettings.ValidateFile(sCssPath) Then
                            ' Replace collapses the doubled slash from joining root and skin path,
                            ' e.g. '/app/' & '/skins/blue.css' gives '/app//skins/blue.css',
                            ' written as '/app/skins/blue.css'; ValidateFile was given the
                            ' unreplaced string.
                            pdCSS.Attributes("HREF") = (CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.CurrentUser.Skin.CSSPath).Replace("//", "/")
                        Else
                            ' After the user's skin, the order is the active element's skin, then
                            ' the portal's active skin, then portal.css.
                            sCssPath = CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.ActiveElement.ActiveSkin.CSSPath
                            If _portalSettings.ValidateFile(sCssPath) = False Then
                                sCssPath = CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.ActiveSkin.CSSPath
                                If _portalSettings.ValidateFile(sCssPath) = False Then
                                    pdCSS.Attributes("HREF") = _portalSettings.Utilities.BuildLink("portal.css", "", True, False, False, False)
                                Else
                                    pdCSS.Attributes("HREF") = (CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.ActiveSkin.CSSPath).Replace("//", "/")
                                End If
                            Else
                                pdCSS.Attributes("HREF") = (CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.ActiveElement.ActiveSkin.CSSPath).Replace("//", "/")
                            End If
                        End If
                    Else
                        ' Same element skin, portal skin, portal.css chain as above, without the
                        ' user's skin.
                        sCssPath = CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.ActiveElement.ActiveSkin.CSSPath
                        If _portalSettings.ValidateFile(sCssPath) = False Then
                            sCssPath = CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.ActiveSkin.CSSPath
                            If _portalSettings.ValidateFile(sCssPath) = False Then
                                pdCSS.Attributes("HREF") = _portalSettings.Utilities.BuildLink("portal.css", "", True, False, False, False)
                            Else
                                pdCSS.Attributes("HREF") = (CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.ActiveSkin.CSSPath).Replace("//", "/")
                            End If
                        Else
                            pdCSS.Attributes("HREF") = (CType(Context.Items("System.CurrentRoot"), String) & _portalSettings.ActiveElement.ActiveSkin.CSSPath).Replace("//", "/")
                        End If
                    End If
                    ' TYPE and REL are set whichever candidate won.
                    pdCSS.Attributes("TYPE") = "text/css"
                    pdCSS.Attributes("REL") = "stylesheet"
                End If
                Return True
            Catch ex As Exception
                ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
            End Try

        End Function

        Private Sub updateModules_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles updateModules.Click
            ' Repeated here because the role check in Page_Load runs only on the first request,
            ' not on the postback that raises this click.
            If Not Security.UserProfile.IsInRole("SYS") Then
                theMessage2.setMessage("Access denied - Only System Administrators may edit files directly.", TypMessages.Failure)
                Exit Sub
            End If
            ' Writes the posted TextBox content to the physical path of the file stored in
            ' SourceFile; SaveFile's Boolean result picks the message.
            If _portalSettings.Utilities.SaveFile(Server.MapPath(SourceFile), sEditor.Text) Then
                theMessage2.setMessage("File saved.", TypMessages.Success)
            Else
                theMessage2.setMessage("Error saving changes.", TypMessages.Failure)
            End If
        End Sub


        Protected WithEvents sEditor As System.Web.UI.WebControls.TextBox
        Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm
        Protected WithEvents pdCSS As System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents updateModules As System.Web.UI.WebControls.Button
        Protected WithEvents theMessage2 As beldaVan.Control.MessageControl


    End Class

End Namespace
