' Wraps a CuteEditor HTML editor, exposing its text, save button, editing state and length limits
' as properties, and turning its save and cancel commands into SaveData and Cancel events.
' SetObjects runs once per instance, from Page_Init or the Text setter, to apply first-request
' defaults and fetch the shared Utilities object. Page_Load copies the length limits and gallery
' paths into the editor on every request. LoadHTML and SaveFile move content to and from a file
' and publish failures.
Imports System.Web
Imports System.Web.UI.WebControls
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace beldaVan.Support
    Public Class EditorControl
        Inherits System.Web.UI.UserControl

        Public Event SaveData(ByVal theHTML As String)
        Public Event Cancel()

        Dim _portalSettings As Settings.PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), Settings.PortalSettings)

        Protected WithEvents Counter As Label
        Protected WithEvents Editor1 As CuteEditor.Editor
        Protected WithEvents RadSpell1 As Telerik.WebControls.RadSpell


        Dim objPageUtils As Utilities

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

        Public Property Saveable() As Boolean
            Get
                ' Returns True only when "save" is absent from DisableItemList, compared
                ' case-insensitively; otherwise the getter reaches its end and returns the Boolean
                ' default, False.
                If Editor1.DisableItemList.ToLower.IndexOf("save") = -1 Then
                    Return True
                Else
                End If
            End Get
            Set(ByVal Value As Boolean)
                If Value = False Then
                    ' Disabling writes "save" over the whole list and enabling clears it, so any
                    ' other disabled items are lost either way.
                    Editor1.DisableItemList = "save"
                Else
                    Editor1.DisableItemList = ""
                End If
            End Set
        End Property

        Public Property Editable() As Boolean
            Get
                Return Editor1.Enabled
            End Get
            Set(ByVal Value As Boolean)
                Editor1.Enabled = Value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return Editor1.Text
            End Get
            Set(ByVal Value As String)
                ' SetObjects is called here as well so the first-request defaults are in place
                ' before text is assigned, even if Text is set before Page_Init.
                SetObjects()
                Editor1.Text = Value
            End Set
        End Property

        Public ReadOnly Property TextHTML() As String
            Get
                Return Editor1.Text
            End Get
        End Property

        Public ReadOnly Property TextStripped() As String
            Get
                ' PlainText is the editor content without markup, unlike Text and TextHTML, which
                ' both return the HTML.
                Return Editor1.PlainText
            End Get
        End Property

        ''' <summary>
        ''' An unset ViewState entry reads as 0 for this property and MaxlengthText; Page_Load
        ''' passes both to the editor on each request.
        ''' </summary>
        Public Property Maxlength() As Integer
            Get
                Return ViewState(UniqueID & "_Maxlength")
            End Get
            Set(ByVal Value As Integer)
                ViewState(UniqueID & "_Maxlength") = Value
            End Set
        End Property

        Public Property MaxlengthText() As Integer
            Get
                Return ViewState(UniqueID & "_MaxlengthText")
            End Get
            Set(ByVal Value As Integer)
                ViewState(UniqueID & "_MaxlengthText") = Value
            End Set
        End Property

        Property AutoConfigure() As CuteEditor.EditorTypes
            Get
                Return Editor1.AutoConfigure
            End Get
            Set(ByVal Value As CuteEditor.EditorTypes)
                Editor1.AutoConfigure = Value
            End Set
        End Property

        Private Sub SetObjects()
            If _IsLoaded = False Then
                ' Only on the first request, this forces the Simple configuration and disables
                ' save, overriding values set earlier; hosts must set AutoConfigure or Saveable
                ' after Init to change them.
                If Page.IsPostBack = False Then
                    Editor1.AutoConfigure = Editor1.AutoConfigure.Simple
                End If
                If Page.IsPostBack = False Then
                    Saveable = False
                End If

                ' The flag is set before the Utilities lookup, so a second call from the Text
                ' setter or Page_Init skips all of this.
                _IsLoaded = True

                If _portalSettings.ReadObject("System.Utilities", GetType(Utilities), objPageUtils, 0) = False Then
                    objPageUtils = _portalSettings.SetObject("System.Utilities", New Utilities(Context.Items("connectionString"), Context, Request, Application, Server), 0)
                End If
            End If
        End Sub

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Editor1.MaxTextLength = MaxlengthText
            Editor1.MaxHTMLLength = Maxlength

            ' The image, flash and media galleries all point at Common.ImagePath, while the file
            ' gallery uses Common.AttachPath.
            Editor1.Setting("security:ImageGalleryPath") = Context.Items("Common.ImagePath")
            Editor1.Setting("security:FilesGallaryPath") = Context.Items("Common.AttachPath")
            Editor1.Setting("security:FlashGalleryPath") = Context.Items("Common.ImagePath")
            Editor1.Setting("security:MediaGalleryPath") = Context.Items("Common.ImagePath")
        End Sub

        Dim _IsLoaded As Boolean = False

        Public Function LoadHTML(ByVal filename As String) As Boolean
            Try
                Editor1.LoadFile(filename)
                Return True
            Catch ex As Exception
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
            End Try
        End Function

        Public Function SaveFile(ByVal filename As String) As Boolean
            Try
                Editor1.SaveFile(filename)
                Return True
            Catch ex As Exception
                ExceptionManager.Publish(ex, BrivaVan.AdditionalInfo.SetInfo(Context))
            End Try
        End Function

        Private Sub Editor1_PostBackCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.CommandEventArgs) Handles Editor1.PostBackCommand
            ' Command names are matched in lower case, and commands other than save and cancel are
            ' ignored.
            Select Case e.CommandName.ToLower
                Case "save"
                    RaiseEvent SaveData(Editor1.Text)
                Case "cancel"
                    RaiseEvent Cancel()
            End Select
        End Sub

    End Class
End Namespace
