Imports System.Web
Imports System.Web.Mail
Imports System.IO
Imports beldaVan.Settings
Imports beldaVan.Security
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports BrivaVan

Namespace beldaVan
Partial Public Class JavaUpload
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Initialized when the page object is constructed, before Page_Init. PortalSettings must
    ''' already be in HttpContext.Items for this request, or the later CurrentUser access fails.
    ''' </summary>
    Private _portalSettings As PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), PortalSettings)

#Region " Codice generato da Progettazione Web Form "
    
    '''<summary>
    ''' Metodo richiesto per il supporto della finestra di progettazione. Non modificare
    ''' il contenuto del metodo con l'editor del codice.
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'Inserire qui il codice utente necessario per inizializzare la pagina
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Saves the posted files into the folder given by the "pathLocation" request header. The
    ''' folder must lie inside the image or attachment folder unless the user is in the SYS role.
    ''' Otherwise the method returns without saving anything.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fileCol As HttpFileCollection
        Dim i As Integer
        Dim fileName As String
        Dim nameCheck As String
        Dim iteration As Integer
        Dim localPath As String
        Try
            fileCol = Me.Page.Request.Files
            ' The file collection is put in session before the login check, so it is stored even
            ' for anonymous requests.
            Session("UploadedFiles") = fileCol
            If _portalSettings.CurrentUser.IsLoggedIn Then
                localPath = Request.Headers("pathLocation")
                ' Normalizes the header path so that any relative segments are resolved before the
                ' folder checks.
                localPath = Path.GetFullPath(localPath)
                ' The empty branches act as an allow-list. Any passing test falls through to the
                ' save code, and only the final Else exits.
                If FileUpload.IsInsideFolder(localPath, CStr(Context.Items("Common.ImagePath"))) Then
                ElseIf FileUpload.IsInsideFolder(localPath, CStr(Context.Items("Common.AttachPath"))) Then
                ElseIf UserProfile.IsInRole("SYS") Then
                Else
                    Exit Sub
                End If
                ' A trailing backslash is added so that plain concatenation with the file name
                ' forms a valid path.
                If Not localPath.EndsWith("\") Then localPath = localPath & "\"
                If Not fileCol Is Nothing And fileCol.Count > 0 Then
                    For i = 0 To fileCol.Count - 1
                        ' GetFileName drops any directory part the client sent with the file name.
                        fileName = System.IO.Path.GetFileName(fileCol(i).FileName)
                        nameCheck = fileName
                        iteration = 1
                        ' The numeric prefix is always applied to the original name. If "a.txt"
                        ' exists, the loop tries "1_a.txt", then "2_a.txt", until a free name is
                        ' found.
                        Do While File.Exists(localPath & nameCheck)
                            nameCheck = iteration & "_" & fileName
                            iteration = iteration + 1
                        Loop
                        fileName = nameCheck
                        Try
                            ' Zero-length entries are skipped silently, without an error.
                            If fileCol(i).ContentLength > 0 Then
                                ' The check runs on the final name. The numeric prefix does not
                                ' change the extension.
                                If IsBlockedExtension(fileName) AndAlso Not UserProfile.IsInRole("SYS") Then
                                    Throw New InvalidOperationException("File type not allowed: " & fileName)
                                End If
                                fileCol(i).SaveAs(localPath & fileName)
                            End If
                        Catch ex As Exception
                            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
                            ' A failure on one file is published and the status is set to 500, but
                            ' the loop goes on to the remaining files.
                            Response.StatusCode = 500
                        End Try
                    Next i
                End If
            End If
        Catch ex As Exception
            ' Failures outside the per-file loop, such as a missing header making GetFullPath
            ' throw, are published without changing the status code.
            ExceptionManager.Publish(ex, AdditionalInfo.SetInfo(Context))
        End Try
    End Sub

    ''' <summary>
    ''' Trailing dots and spaces are removed first, and the result is lowercased. Both "x.ASPX." and
    ''' "x.aspx " therefore give ".aspx" and return True. A name with no extension gives "", which
    ''' is not in the list, so it returns False.
    ''' </summary>
    Friend Shared Function IsBlockedExtension(ByVal name As String) As Boolean
        Dim ext As String = Path.GetExtension(name.TrimEnd("."c, " "c)).ToLower()
        Dim blocked As String() = New String() {".asp", ".aspx", ".ascx", ".ashx", ".asmx", ".asa", ".asax", ".axd", ".cer", ".cdx", ".config", ".cs", ".vb", ".cshtml", ".vbhtml", ".svc", ".shtml", ".shtm", ".stm", ".soap", ".rem", ".master", ".skin", ".browser", ".compiled", ".resx", ".sitemap", ".licx", ".xamlx", ".xoml", ".htr", ".idc", ".idq", ".printer", ".exe", ".dll", ".bat", ".cmd", ".com", ".ps1", ".php", ".pl", ".cgi", ".jsp"}
        Return Array.IndexOf(blocked, ext) >= 0
    End Function

End Class
End Namespace
