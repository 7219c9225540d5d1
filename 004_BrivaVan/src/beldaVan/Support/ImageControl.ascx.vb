' Renders an image-path picker: a textbox holding the image name, popup links to upload or preview
' it, an icon showing whether the active face has its own copy, and a clone button that copies the
' base image into the active face folder. Page_Init loads the shared Utilities object. Page_Load
' wires the popup script and URLs. checkControl then picks which icons and buttons show by testing
' whether files exist on disk. A second ImageControl, fOverride, is pointed at the active face
' folder, and its FileChange event makes this control re-run checkControl after a clone. Settings
' live in ViewState under keys prefixed with UniqueID, so several instances on one page keep
' separate values.
Option Explicit On 

Imports System
Imports System.IO
Imports System.Web.HttpContext
Imports System.Web.UI
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Configuration.ConfigurationSettings
Imports PriteLix
Imports PriteLix.httpModule.ContentModule
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan
Imports beldaVan.Settings
Imports BrivaVan

Namespace beldaVan.Support
	Public Class ImageControl
    Inherits System.Web.UI.UserControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents rowDetails As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents imageBorder As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents ImagePrefix As System.Web.UI.WebControls.HyperLink
    Protected WithEvents theMessage As beldaVan.Control.MessageControl
    Protected WithEvents rowMessage As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents btnClone As System.Web.UI.WebControls.ImageButton
    Protected WithEvents ImageValue As System.Web.UI.WebControls.TextBox
    Protected WithEvents btnView As System.Web.UI.WebControls.HyperLink
    Protected WithEvents btnUpload As System.Web.UI.WebControls.HyperLink
    ''' <summary>
    ''' Second instance of this control. checkControl points it at the active face folder, and its
    ''' FileChange event re-triggers checkControl here.
    ''' </summary>
    Protected WithEvents fOverride As ImageControl

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
      'CODEGEN: This method call is required by the Web Form Designer
      'Do not modify it using the code editor.
      InitializeComponent()
      SetObjects()
    End Sub

#End Region

    Public Event FileCopy(ByVal FileName As String, ByVal Ext As String, ByVal Recursive As Boolean)
    ''' <summary>
    ''' After a successful clone, btnClone_Click raises FileChange first and then UpdateControl.
    ''' </summary>
    Public Event FileChange()
    Public Event UpdateControl()
    Private _AllowDirs As Boolean
    Dim imgFile As String = ""
    Public imgSection As String

    Public Property AllowDirs() As Boolean
      Get
        Return _AllowDirs
      End Get
      Set(ByVal Value As Boolean)
        _AllowDirs = Value
      End Set
    End Property
    Public Property ShowImageLists() As Boolean
      Get
        Return CType(ViewState(UniqueID & "_ShowImageLists"), Boolean)
      End Get
      Set(ByVal Value As Boolean)
        ViewState(UniqueID & "_ShowImageLists") = Value
      End Set
    End Property
    Public Property QuickPack() As String
      Get
        ' A missing or empty value falls back to "Common", so the context items read as QuickPack
        ' & ".ImagePath" and ".ImageURL" always have a pack name.
        If CType(ViewState(UniqueID & "_QuickPack"), String) Is Nothing OrElse CType(ViewState(UniqueID & "_QuickPack"), String) = "" Then
          Return "Common"
        Else
          Return CType(ViewState(UniqueID & "_QuickPack"), String)
        End If
      End Get
      Set(ByVal Value As String)
        ViewState(UniqueID & "_QuickPack") = Value
      End Set
    End Property
    Public Property CurDirectory() As String
      Get
        ' When unset this returns an empty string; checkControl compares the value with the active
        ' face path.
        If CType(ViewState(UniqueID & "_Directory"), String) Is Nothing Then
          Return ""
        Else
          Return CType(ViewState(UniqueID & "_Directory"), String)
        End If
      End Get
      Set(ByVal Value As String)
        ViewState(UniqueID & "_Directory") = Value
      End Set
    End Property
    Public Property DisableOverride() As Boolean
      Get
        ' Returns whatever is stored under the _EnableOverride key. When nothing is stored,
        ' Nothing converts to False, so overrides are shown by default.
        Return ViewState(UniqueID & "_EnableOverride")
      End Get
      Set(ByVal Value As Boolean)
        ViewState(UniqueID & "_EnableOverride") = Value
      End Set
    End Property

    Dim m_Width As Integer = 0
    Dim m_Height As Integer = 0
    Dim m_lblWidth, m_lblHeight As Label
    Dim m_txtWidth, m_txtHeight As TextBox
    Dim m_IncludeImageDir As Boolean = False
    Dim objPageUtils As Utilities
    ''' <summary>
    ''' Read once when the control is constructed; every override decision compares against its
    ''' ActiveFace.FilePath.
    ''' </summary>
    Dim _portalSettings As PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), PortalSettings)

    Private _IsLoaded As Boolean = False
    ''' <summary>
    ''' The _IsLoaded guard runs the body at most once per instance, so the repeated calls from
    ''' Page_Init and checkControl are cheap. It also covers a Text assignment that arrives before
    ''' Init.
    ''' </summary>
    Private Sub SetObjects()
      If _IsLoaded = False Then
        _IsLoaded = True
        ' Reuses the Utilities object cached in portal settings under "System.Utilities". Only
        ' when ReadObject finds none does it build one from the request context and store it, so
        ' controls in the same request share it.
        If Not _portalSettings.ReadObject("System.Utilities", GetType(Utilities), objPageUtils, 0) Then objPageUtils = _portalSettings.SetObject("System.Utilities", New Utilities(CStr(Context.Items("connectionString")), Context, Context.Request, Context.Application, Context.Server), 0)
      End If
    End Sub

    Public Property IncludeImageDir() As Boolean
      Get
        Return m_IncludeImageDir
      End Get
      Set(ByVal Value As Boolean)
        m_IncludeImageDir = Value
      End Set
    End Property
    Public WriteOnly Property LabelHeight() As Label
      Set(ByVal Value As Label)
        m_lblHeight = Value
      End Set
    End Property
    Public WriteOnly Property LabelWidth() As Label
      Set(ByVal Value As Label)
        m_lblWidth = Value
      End Set
    End Property
    Public WriteOnly Property TextboxHeight() As TextBox
      Set(ByVal Value As TextBox)
        m_txtHeight = Value
      End Set
    End Property
    Public WriteOnly Property TextboxWidth() As TextBox
      Set(ByVal Value As TextBox)
        m_txtWidth = Value
      End Set
    End Property
    Public ReadOnly Property ImageWidth() As Integer
      Get
        Return m_Width
      End Get
    End Property
    Public ReadOnly Property ImageHeight() As Integer
      Get
        Return m_Height
      End Get
    End Property
    Public Property Text()
      Get
        Return ImageValue.Text
      End Get
      Set(Value)
        ImageValue.Text = Value
        ' Re-evaluates icons and buttons immediately, which is how fOverride refreshes when the
        ' parent assigns its text.
        checkControl()
      End Set
    End Property

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Try
        Dim script As String = "<script LANGUAGE=""JavaScript"" TYPE=""text/javascript"">" & _
          " function UploadOpen(file)" & vbCrLf & _
          "  {" & vbCrLf & _
          "     uploadWindow = window.open(file,'FileUpload','width=800,height=672,menubar=0,location=0,toolbar=0,personalbar=0,status=1,scrollbars=0,resizable=1');" & vbCrLf & _
          "     window['uploadWindow'].focus();" & vbCrLf & _
          "  }" & _
          "</" & "script>"
        ' Registered under a fixed key so several ImageControls on one page emit the UploadOpen
        ' function only once.
        If Not Page.IsStartupScriptRegistered("imageScript") Then
          Page.RegisterStartupScript("imageScript", script)
        End If
        ' Makes the Common image path end in a backslash. If the item is absent, EndsWith throws
        ' and the Catch below publishes the error, skipping the rest of the load.
        If Not (CType(Me.Context.Items("Common.ImagePath"), String).EndsWith("\")) Then
          Me.Context.Items("Common.ImagePath") = Me.Context.Items("Common.ImagePath") & "\"
        End If

        btnView.ImageUrl = objPageUtils.BuildImagePath("selector/preview.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
        btnUpload.ImageUrl = objPageUtils.BuildImagePath("selector/upload.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")

        ' The row is hidden with CSS rather than Visible, so it still renders and the client-side
        ' flipDisplay link can reveal it.
        If Not Page.IsPostBack Then
          ''Sets the border row to invisible
          rowDetails.Attributes.Add("style", "display:none;")
          ' A pack with no configured ImagePath reverts to Common. The choice is stored in
          ' ViewState, so it holds on postbacks.
          If (Me.Context.Items(QuickPack & ".ImagePath") Is Nothing) OrElse (Me.Context.Items(QuickPack & ".ImagePath") = "") Then
            QuickPack = "Common"
          End If
          rowMessage.Visible = False
        End If

        ' imgSection, as it stands after this call, becomes the virtualPath prefix in the upload
        ' URL built below.
        If System.IO.Directory.Exists(CType(Me.Context.Items(QuickPack & ".ImagePath"), String)) Then
          Utilities.ExtractFilePath(ImageValue.Text, imgSection, "")
        End If

        ' The textbox value is read in the browser at click time, not at render time. varReturn
        ' names the field the upload page writes back to.
        btnUpload.NavigateUrl = "javascript:UploadOpen('" & Me.ResolveUrl("~/Support/ImageUpload.aspx") & "?virtualPath=" & imgSection & "~' + document.getElementById('" & ImageValue.ClientID & "').value + '&varReturn=" & ImageValue.ClientID & "&varSkin=" & Me.CurDirectory & "&varQuickPack=" & Me.QuickPack & "')"
        ' For example, with the textbox holding logo.gif, clicking opens
        ' ImagePreview.aspx?imagePath=logo.gif, using the value read at click time.
        btnView.NavigateUrl = "javascript:UploadOpen('" & Me.ResolveUrl("~/Support/ImagePreview.aspx") & "?imagePath=' + document.getElementById('" & ImageValue.ClientID & "').value)"

        checkControl()

      Catch ex As Exception
        ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context)) 'Notify of any error
      End Try
    End Sub

    Private Sub checkControl()
      SetObjects()
      ''This local enabled propetry set the image control overide to disabled if the image directory is the same as the activatedPortal directory
      If CurDirectory = _portalSettings.ActiveFace.FilePath And CurDirectory.Length > 0 Then
        ImageValue.Enabled = False
      End If

      ' Clone stays hidden unless one of the two clone branches below turns it on.
      btnClone.Visible = False
      If ImageValue.Text.Length > 0 Then
        ' Looks the image up in CurDirectory using the pack's ImageURL; black text marks a found
        ' file.
        If File.Exists(Server.MapPath(objPageUtils.SmartImage(ImageValue.Text, CurDirectory, True, CType(Context.Items(QuickPack & ".ImageURL"), String)))) Then
          ImageValue.ForeColor = System.Drawing.Color.Black
          ' Example: with CurDirectory "" and ActiveFace.FilePath "faces/blue", this branch runs.
          ' With CurDirectory "faces/blue", the clone branch runs. With an empty
          ' ActiveFace.FilePath, the disabled-override branch runs.
          If ((Not DisableOverride) AndAlso (_portalSettings.ActiveFace.FilePath.Length > 0)) And (Not CurDirectory = _portalSettings.ActiveFace.FilePath) Then
            If File.Exists(Server.MapPath(objPageUtils.SmartImage(ImageValue.Text, _portalSettings.ActiveFace.FilePath, True, CType(Context.Items(QuickPack & ".ImageURL"), String)))) Then
              ImagePrefix.ImageUrl = objPageUtils.BuildImagePath("admin/override.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
              ImagePrefix.ToolTip = "Override present"
            Else
              ImagePrefix.ImageUrl = objPageUtils.BuildImagePath("admin/nooverride.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
              ImagePrefix.ToolTip = "Override not present"
            End If
            ImagePrefix.Enabled = True
            ImagePrefix.Visible = True
            rowDetails.Visible = True
            ' Collapsed again on every check, so the details row starts closed after each postback
            ' until the prefix link toggles it.
            rowDetails.Attributes.Add("style", "display:none;")

            ImagePrefix.NavigateUrl = "javascript:flipDisplay(document.getElementById('" & rowDetails.ClientID & "'));"
            ' Giving the child the active face path and the same name makes it report on the face
            ' copy. The Try keeps a failure there from stopping this control's check.
            Try
              fOverride.CurDirectory = _portalSettings.ActiveFace.FilePath
              fOverride.Text = ImageValue.Text
            Catch ex As Exception
              ExceptionManager.Publish(ex)
            End Try

          Else
            ' Reached when CurDirectory already is the active face folder: no override link is
            ' shown, but clone offers to copy the base image, mapped with an empty directory, into
            ' this folder.
            If ((Not DisableOverride) AndAlso (_portalSettings.ActiveFace.FilePath.Length > 0)) And (CurDirectory = _portalSettings.ActiveFace.FilePath) Then
              ImagePrefix.Visible = False
              btnClone.ImageUrl = objPageUtils.BuildImagePath("admin/clone.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
              btnClone.Visible = True
              btnClone.CommandArgument = objPageUtils.SmartImage(ImageValue.Text, "", False, CType(Context.Items(QuickPack & ".ImageURL"), String))
              ImagePrefix.ToolTip = "Not applicable"
              rowDetails.Visible = False
            Else
              ''Set up the override link
              ImagePrefix.ImageUrl = objPageUtils.BuildImagePath("admin/disoverride.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
              ' The tooltip tells apart an override that is switched off from an active face with
              ' no folder path.
              If Not DisableOverride Then
                ImagePrefix.ToolTip = "Currently the Face Group is root - Set the portal to a Face Group to see options"
              Else
                ImagePrefix.ToolTip = "Override not allowed"
              End If
              ImagePrefix.Visible = True
              ImagePrefix.NavigateUrl = ""
              rowDetails.Visible = False

            End If
          End If
        Else
          ' The file is absent in CurDirectory. If the base folder, mapped with an empty
          ' directory, has it, a clone into the active face folder is offered.
          ImagePrefix.Visible = False
          rowDetails.Visible = False
          If File.Exists(Server.MapPath(objPageUtils.SmartImage(ImageValue.Text, "", True, CType(Context.Items(QuickPack & ".ImageURL"), String)))) Then
            btnClone.ImageUrl = objPageUtils.BuildImagePath("admin/clone.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
            btnClone.Visible = True
            btnClone.CommandArgument = objPageUtils.SmartImage(ImageValue.Text, "", False, CType(Context.Items(QuickPack & ".ImageURL"), String))
          End If
        End If
      Else
        ' Empty text means there is nothing to check, so the indicator is shown disabled.
        ImagePrefix.ImageUrl = objPageUtils.BuildImagePath("admin/naoverride.gif", False, beldaVan.Core.Support.NothingTypes.None, False, "")
        ImagePrefix.ToolTip = "File not present"
        ImagePrefix.Enabled = False
        rowDetails.Visible = False


      End If

    End Sub


    Private Sub btnClone_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnClone.Click
      Dim objFile As String
      Try

        ' Shown before the copy so that both the success and the error message are visible.
        rowMessage.Visible = True

        ' CommandArgument holds the path set in checkControl. The source maps it with an empty
        ' directory and the target with the active face path.
        Dim fileOriginal As String = Server.MapPath(objPageUtils.SmartMap(CStr(sender.CommandArgument), "", True))
        objFile = Server.MapPath(objPageUtils.SmartMap(CStr(sender.CommandArgument), _portalSettings.ActiveFace.FilePath, True))
        ' Builds the target folder first, because File.Copy fails when the destination directory
        ' is missing; the copy then overwrites any existing face copy.
        Utilities.BuildDirectory(Path.GetDirectoryName(objFile))
        System.IO.File.Copy(fileOriginal, objFile, True)
        theMessage.setMessage("File cloned from original", TypMessages.Message1)
        ' When this control is a parent's fOverride, this event makes the parent re-run
        ' checkControl through fOverride_FileChange.
        RaiseEvent FileChange()
        RaiseEvent UpdateControl()

      Catch ex As Exception
        ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Me.Context)) 'Notify of any error
        theMessage.setMessage("Unable to clone filey: " & ex.Message, TypMessages.Error)
        ' On failure the details row is forced visible and expanded.
        rowDetails.Attributes.Add("style", "display:block;")
        rowDetails.Visible = True
      End Try
    End Sub
    ''' <summary>
    ''' Raised when the child override instance clones a file, so this control's icon reflects the
    ''' new face copy.
    ''' </summary>
    Private Sub fOverride_FileChange() Handles fOverride.FileChange
      checkControl()
    End Sub
End Class
End Namespace
