Option Strict On
Option Explicit On 
Imports System.IO
Imports System.Web
Imports beldaVan.Control
Imports PriteLix.WebControls
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports PriteLix


Namespace beldaVan
    ''' <summary>
    ''' Code-behind for a preview page that takes a file path from the request and shows either a
    ''' linked image or the file's text in the cellImage cell, reporting problems through the
    ''' message control.
    ''' </summary>
    Public Class ImagePreview
        Inherits System.Web.UI.Page
#Region " Global Variables "

        ''' <summary>
        ''' Read from HttpContext.Items when the page instance is constructed, so the
        ''' "PortalSettings" item must already be stored for the current request by then.
        ''' </summary>
        Private _portalSettings As Settings.PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), Settings.PortalSettings)

        ''' <summary>
        ''' Set only during the first, non-postback load; page fields start empty again on every
        ''' request.
        ''' </summary>
        Private imagePath As String
#End Region
#Region " Control Properties "


        Protected WithEvents theMessage As beldaVan.Control.MessageControl
        Protected WithEvents btnClose As System.Web.UI.WebControls.HyperLink
        Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm
        Protected WithEvents cellImage As System.Web.UI.HtmlControls.HtmlTableCell
#End Region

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
        ''' An empty text hides the message control; any other text sets its type and text and shows
        ''' it, so the last call in a request decides what is displayed.
        ''' </summary>
        Private Sub SetTheMessage(ByVal theMess As String, ByVal theType As TypMessages)
            If theMess.Length = 0 Then
                Me.theMessage.Visible = False
            Else
                Me.theMessage.MessageType = theType
                Me.theMessage.TextMessage = theMess
                Me.theMessage.Visible = True
            End If
        End Sub

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

            ' Everything is built only on the first request; a postback renders nothing new in
            ' cellImage.
            If Not Page.IsPostBack Then
                Try


                    _portalSettings.Utilities.ScanExistingImages(Controls)


                    ' Request() searches the query string, form, cookies and server variables; if
                    ' no value is found, the StartsWith call below throws and the outer Catch
                    ' shows that exception's message as a Failure.
                    imagePath = CType(Request("imagePath"), String)

                    'This native framework routine did not consider virtual directories.
                    'A leading slash in the imagePath is expected but when a virtual directory
                    'is applied this results in the path never being verifiable
                    If imagePath.StartsWith("/") Then
                        ' TrimStart removes every leading slash, so "//img/a.gif" becomes
                        ' "img/a.gif"; a value of just "/" becomes empty and reaches the
                        ' blank-path warning.
                        imagePath = imagePath.TrimStart(CChar("/"))
                    End If

                    If imagePath.Length = 0 Then
                        SetTheMessage("Path is blank.", TypMessages.Warning)
                    Else
                        cellImage.Controls.Clear()

                        ' The extension match is case-sensitive, so "photo.JPG" falls to Case
                        ' Else, where its lowercased ".jpg" is not in the text list and the "not
                        ' available" message is shown.
                        Select Case Path.GetExtension(imagePath)
                            Case ".gif", ".jpg", ".png"
                                ' A single slash is put back in front so that MapPath resolves the
                                ' trimmed path from the site root.
                                Dim pathToFile As String = Server.MapPath("/" & imagePath)

                                If File.Exists(pathToFile) Then
                                    Dim hl As New HyperLink
                                    ' Because the leading slash was trimmed, the "System.Address"
                                    ' value from Context.Items is joined directly to the path,
                                    ' with no separator added; the image and its link use the same
                                    ' URL.
                                    hl.ImageUrl = CStr(Context.Items("System.Address")) & imagePath
                                    hl.NavigateUrl = CStr(Context.Items("System.Address")) & imagePath
                                    cellImage.Controls.Add(hl)
                                Else
                                    SetTheMessage("Unable to locate file on server.", TypMessages.Information)
                                End If
                            Case ".swf"
                                Dim pathToFile As String = Server.MapPath("/" & imagePath)

                                If File.Exists(pathToFile) Then
                                    Dim theFlash As New FlashControl
                                    theFlash.FileUrl = imagePath

                                    theFlash.AutoPlayIsEnabled = True
                                    theFlash.Background = "FFFFFF"
                                    theFlash.Quality = FlashQuality.Medium
                                    theFlash.LoopingIsEnabled = True
                                Else
                                    'Do nothing.
                                End If
                            Case Else
                                ' The text box is created before any checks and is added to the
                                ' cell at the end of every path through this branch, so it still
                                ' appears (empty) beside a "not available", "unable to read" or
                                ' "unable to locate" message.
                                Dim txt As New TextBox
                                txt.Height = New Unit("100%")
                                txt.Width = New Unit("100%")
                                txt.TextMode = TextBoxMode.MultiLine

                                Dim pathToFile As String = Server.MapPath("/" & imagePath)

                                Dim textExt As String = Path.GetExtension(imagePath).ToLowerInvariant()
                                ' Array.IndexOf returns -1 when the lowercased extension is not
                                ' one of the listed text types.
                                If Array.IndexOf(New String() {".txt", ".css", ".js", ".htm", ".html"}, textExt) < 0 Then
                                    SetTheMessage("Preview is not available for this file type.", TypMessages.Information)
                                ElseIf File.Exists(pathToFile) Then
                                    Try
                                        ' The Using block closes the reader even if ReadToEnd
                                        ' throws; read errors are shown with the Failure type.
                                        Using fs As StreamReader = File.OpenText(pathToFile)
                                            Dim text As String = fs.ReadToEnd()

                                            txt.Text = text
                                        End Using
                                    Catch exc As Exception
                                        SetTheMessage("Unable to read file on server: " & exc.Message, TypMessages.Failure)
                                    End Try
                                Else
                                    SetTheMessage("Unable to locate file on server.", TypMessages.Information)
                                End If

                                cellImage.Controls.Add(txt)
                        End Select
                    End If
                Catch excCritical As Exception
                    SetTheMessage(excCritical.Message, TypMessages.Failure)
                End Try
            End If
        End Sub

    End Class
End Namespace
