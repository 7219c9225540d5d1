Imports System.Web
Imports beldaVan
Imports beldaVan.Settings
Imports beldaVan.Core.Support

Namespace beldaVan
    Public Class FileUpload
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
        ''' Read when the page is constructed, so the settings must already be in HttpContext.Items
        ''' for the request.
        ''' </summary>
        Private _portalSettings As PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), PortalSettings)

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Try
                Dim sSaveFileName As String
                ' Requests from users who are not logged in save nothing.
                If _portalSettings.CurrentUser.IsLoggedIn Then
                    Dim TargetFolder As String
                    TargetFolder = Request.Form("pathLocation")
                    ' The posted pathLocation must lie inside the image or attachment folder from
                    ' Context.Items; any other folder is accepted only for the SYS role, otherwise
                    ' the request ends with nothing saved.
                    If Not IsInsideFolder(TargetFolder, CType(Context.Items("Common.ImagePath"), String)) Then
                        If Not IsInsideFolder(TargetFolder, CType(Context.Items("Common.AttachPath"), String)) Then
                            If Not beldaVan.Security.UserProfile.IsInRole("SYS") Then
                                Exit Sub
                            End If
                        End If
                    End If

                    ' A trailing backslash lets the file name be appended directly.
                    If Not TargetFolder.EndsWith("\") Then TargetFolder &= "\"
                    Dim file As HttpPostedFile

                    Dim iFileCount As Integer = CInt(Request.Form("FileCount"))
                    Dim x As Integer

                    ' Files are read from fields named SourceFile_1 to SourceFile_N, where N is
                    ' the posted FileCount.
                    For x = 1 To iFileCount
                        file = Request.Files("SourceFile_" & CStr(x))

                        Dim sFileName As String = System.IO.Path.GetFileName(file.FileName)
                        If JavaUpload.IsBlockedExtension(sFileName) AndAlso Not beldaVan.Security.UserProfile.IsInRole("SYS") Then
                            ' Thrown to reach the catch below; files saved in earlier iterations
                            ' stay on disk.
                            Throw New InvalidOperationException("File type not allowed: " & sFileName)
                        End If

                        Dim CpCount As Integer = 1
                        sSaveFileName = sFileName
                        ' Picks a free name by prefixing a counter: if a.txt exists, 1_a.txt is
                        ' tried, then 2_a.txt, and so on.
                        Do While System.IO.File.Exists(TargetFolder & sSaveFileName)
                            sSaveFileName = CpCount & "_" & sFileName
                            CpCount += 1
                        Loop

                        sFileName = sSaveFileName
                        file.SaveAs(TargetFolder & sFileName)
                    Next x
                End If
            Catch ex As Exception
                ' Every exception in the handler, a blocked extension included, is reported only
                ' as status 500.
                Response.StatusCode = 500
            End Try
        End Sub

        ''' <summary>
        ''' Both paths go through GetFullPath so '..' segments are resolved before comparing; the
        ''' trailing backslash keeps base C:\img from matching C:\images, and ToLower makes the
        ''' prefix test case-insensitive. A missing or empty base returns False.
        ''' </summary>
        Friend Shared Function IsInsideFolder(ByVal target As String, ByVal baseFolder As String) As Boolean
            If baseFolder Is Nothing Then Return False
            If baseFolder.Length = 0 Then Return False
            Dim sBase As String = System.IO.Path.GetFullPath(baseFolder)
            If Not sBase.EndsWith("\") Then sBase &= "\"
            Dim sTarget As String = System.IO.Path.GetFullPath(target)
            If Not sTarget.EndsWith("\") Then sTarget &= "\"
            Return sTarget.ToLower.StartsWith(sBase.ToLower)
        End Function

    End Class
End Namespace
