' Lets a user pick a CSS style name from an OPStylePicker; client script copies each pick into a
' hidden text box, and Text reads the choice from that box on postback. Page_Init fetches the
' shared Utilities object, and Page_Load configures the picker and resolves a stylesheet path.
' Toggling IncludeCSS raises UpdateControl for the hosting page, and MaxLength lives in ViewState
' keyed by UniqueID.
Imports System.Web
Imports Omnipotent

Namespace beldaVan.Support
    Public Class CssControl
        Inherits System.Web.UI.UserControl

        Public Event UpdateControl()
        ''' <summary>
        ''' Read from the request's Items when the control is constructed, so PortalSettings must be
        ''' placed there before the control is created.
        ''' </summary>
        Dim _portalSettings As Settings.PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), Settings.PortalSettings)

        Protected WithEvents osp As OPStylePicker
        Protected WithEvents theStyle As System.Web.UI.WebControls.TextBox
        Protected WithEvents IncludeCSS As System.Web.UI.WebControls.CheckBox

        Dim objPageUtils As Utilities

        Public Property MaxLength() As Integer
            Get
                Return ViewState(Me.UniqueID & "_MaxLength")
            End Get
            Set(ByVal Value As Integer)
                ViewState(Me.UniqueID & "_MaxLength") = Value
            End Set
        End Property

        Public Property Text() As String
            Get
                ' The picker's "(normal text)" entry, matched case-insensitively, means no style
                ' and yields an empty string.
                If theStyle.Text.ToLower = "(normal text)" Then Return ""

                ' Zero, including an unset ViewState value, becomes 50 and is stored; a
                ' 60-character name then comes back as its first 50 characters.
                If MaxLength = 0 Then MaxLength = 50

                If theStyle.Text.Length > MaxLength Then
                    Return theStyle.Text.Substring(0, MaxLength)
                Else
                    Return theStyle.Text
                End If
            End Get
            Set(ByVal Value As String)
                ' Both get the value so the picker shows it and the getter still returns it if
                ' nothing new is picked.
                osp.Text = Value
                theStyle.Text = Value
            End Set
        End Property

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
            SetObjects()
        End Sub

#End Region

        Dim _IsLoaded As Boolean = False
        Private Sub SetObjects()
            If _IsLoaded = False Then
                ' Reuses the Utilities stored under "System.Utilities" in portal settings,
                ' creating and storing one only when none can be read.
                If _portalSettings.ReadObject("System.Utilities", GetType(Utilities), objPageUtils, 0) = False Then
                    objPageUtils = _portalSettings.SetObject("System.Utilities", New Utilities(Context.Items("connectionString"), Context, Request, Application, Server), 0)
                End If
            End If
        End Sub

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            osp.InitialItem = "(pick a style)"
            osp.IncludeCSSStyles = False
            ReadStyles()

            osp.IncludeCSSStyles = IncludeCSS.Checked

            theStyle.Attributes.Add("style", "display:none;")
            osp.Attributes.Add("onitempick", "document.getElementById('" & theStyle.ClientID & "').value = document.getElementById('" & osp.ClientID & "').value")
        End Sub

        Private Sub ReadStyles()
            Dim strCSS As String = ""
            Dim PathCSS As String

            ' The user's own skin stylesheet is preferred when that skin is enabled, the active
            ' element's SkinsID is -1 and the portal is skinnable, provided the file exists.
            If _portalSettings.CurrentUser.Skin.Enable And (_portalSettings.ActiveElement.SkinsID = -1) And (_portalSettings.IsSkinable = True) Then
                PathCSS = Context.Items("System.CurrentRoot") & _portalSettings.CurrentUser.Skin.CSSPath
                If _portalSettings.ValidateFile(PathCSS) Then
                    strCSS = _portalSettings.CurrentUser.Skin.CSSPath
                    Exit Sub
                End If
            End If

            ' Otherwise the active element's skin is tried, then the portal's active skin,
            ' collapsing "//" in the joined path, and finally a link to portal.css is built.
            PathCSS = Context.Items("System.CurrentRoot") & _portalSettings.ActiveElement.ActiveSkin.CSSPath
            If _portalSettings.ValidateFile(PathCSS) = True Then
                strCSS = Context.Items("System.CurrentRoot") & _portalSettings.ActiveElement.ActiveSkin.CSSPath
                strCSS = strCSS.Replace("//", "/")
            ElseIf _portalSettings.ValidateFile(Context.Items("System.CurrentRoot") & _portalSettings.ActiveSkin.CSSPath) = True Then
                strCSS = Context.Items("System.CurrentRoot") & _portalSettings.ActiveSkin.CSSPath
                strCSS = strCSS.Replace("//", "/")
            Else
                strCSS = objPageUtils.BuildLink("portal.css", "", True, False, False, False)
            End If
        End Sub

        Private Sub IncludeCSS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncludeCSS.CheckedChanged
            ' Lets the host react to the IncludeCSS toggle.
            RaiseEvent UpdateControl()
        End Sub

    End Class
End Namespace
