Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.IO
Imports System.Web
Public Class PDF

    Private pdfDoc As Acrobat.CAcroPDDoc


#Region "Configuration Variables"
    ''' <summary>
    ''' When False, errors are published through ExceptionManager and methods return False or -1
    ''' instead of throwing.
    ''' </summary>
    Private _RasieErrors As Boolean = False
    Private _PDFFile As String = ""
    Private _ExportFormat As System.Drawing.Imaging.ImageFormat = Drawing.Imaging.ImageFormat.Png
    ''' <summary>
    ''' -1 means no count is known.
    ''' </summary>
    Private _NumPages As Integer = -1
    Private _PortraitFile As String = "pdftemplate_portrait.gif"
    Private _LandscapeFile As String = "pdftemplate_landscape.gif"
    Private _TemplateFolder As String = Path.GetDirectoryName(New Uri(GetType(PDF).Assembly.CodeBase).LocalPath) & Path.DirectorySeparatorChar
    ''' <summary>
    ''' Indicates the Image Format to use when exporting the thumb-nail. We typically use PNG, JPEG or GIF
    ''' </summary>
    ''' <value>Current Setting</value>
    ''' <remarks>Default is set to PNG so it supports transparent backgrounds</remarks>
    Property ExportFormat() As System.Drawing.Imaging.ImageFormat
        Get
            Return _ExportFormat
        End Get
        Set(ByVal Value As System.Drawing.Imaging.ImageFormat)
            _ExportFormat = Value
        End Set
    End Property
    ''' <summary>
    ''' This is where the template images are stored that we use to superimpose the thumbnails on
    ''' </summary>
    ''' <value>Current Path</value>
    ''' <remarks>The default setting is the current executing folder, which may not be the same as the current ASPnet page. 
    ''' Pass an Absolute Path to override current settings.
    ''' </remarks>
    Property TemplateFolder() As String
        Get
            Return _TemplateFolder
        End Get
        Set(ByVal Value As String)
            ' Separators are normalised and a trailing backslash is ensured so file names can be
            ' appended directly. An empty value becomes "\", the root of the current drive.
            Value = Value.Replace("/", "\")

            If Value.EndsWith("\") Then
                _TemplateFolder = Value
            Else
                _TemplateFolder = Value & "\"
            End If
        End Set
    End Property
    ''' <summary>
    ''' Template File for Portrait Images
    ''' </summary>
    ''' <value>Current filename</value>
    Property PortraitFile() As String
        Get
            Return _PortraitFile
        End Get
        Set(ByVal Value As String)
            _PortraitFile = Value
        End Set
    End Property
    ''' <summary>
    ''' Template File for Landscape Images
    ''' </summary>
    ''' <value>Current Filename</value>
    Property LandscapeFile() As String
        Get
            Return _LandscapeFile
        End Get
        Set(ByVal Value As String)
            _LandscapeFile = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds the calculated number of pages on the current pdf file. 
    ''' </summary>
    ''' <value>Number of pages. -1 by default</value>
    ''' <remarks>If not pdf has been loaded or filename is missing returns -1</remarks>
    Property NumPages() As Integer
        Get
            Return _NumPages
        End Get
        Set(ByVal Value As Integer)
            _NumPages = Value
        End Set
    End Property
    ''' <summary>
    ''' If True Exception errors will be thrown, otherwise None
    ''' </summary>
    ''' <value>True/False</value>
    ''' <remarks>Default False</remarks>
    Property RaiseErrors() As Boolean
        Get
            Return _RasieErrors
        End Get
        Set(ByVal Value As Boolean)
            _RasieErrors = Value
        End Set
    End Property

    ''' <summary>
    ''' Acts as a holder of the current pdfname being processed
    ''' </summary>
    ''' <value>Filename</value>
    ''' <remarks>This variable is set by the Open() methods</remarks>
    Property PDFFile() As String
        Get
            Return _PDFFile
        End Get
        Set(ByVal Value As String)
            _PDFFile = Value
        End Set
    End Property
#End Region

#Region "Constructors/Destructor"

    Sub New()

    End Sub

    Sub New(ByVal tFilename As String)
        _PDFFile = tFilename
    End Sub

#End Region


#Region "Methods"
    ''' <summary>
    ''' This method should be used to process all pdf's in a folder at a given time
    ''' </summary>
    ''' <param name="pdfDirectory">Folder to process</param>
    ''' <param name="tWidth">Output Thumbnail x Size</param>
    ''' <param name="tHeight">Output Thumbnail y Size</param>
    ''' <returns>True or False</returns>
    ''' <remarks>Currently only the first image is actually processed
    ''' Future versions will allow for multiple page</remarks>
    Public Function ProcessFolder(ByVal pdfDirectory As String, _
                                  Optional ByVal tWidth As Integer = 76, Optional ByVal tHeight As Integer = 104, _
                                  Optional ByVal ForceIfExists As Boolean = False) As Boolean

        ' Returning Nothing from a Boolean function gives False.
        If Not Directory.Exists(pdfDirectory) Then Return Nothing
        Dim returnValue As Boolean = True

        Try

            Dim pdfFiles() As String = Directory.GetFiles(pdfDirectory, "*.pdf")

            Dim pdfThumb As String
            Dim i As Integer
            For i = 0 To pdfFiles.Length - 1
                If Open(pdfFiles(i)) Then

                    ' The thumbnail sits next to the PDF under the same name. The extension is
                    ' always .png, whatever ExportFormat holds.
                    pdfThumb = Path.ChangeExtension(pdfFiles(i), ".png")
                    ' One failed export does not stop the loop; it only makes the overall result
                    ' False. A file that fails to Open is skipped without affecting the result.
                    If Not ExportThumbnail(pdfThumb, 1, tWidth, tHeight, ForceIfExists, True) Then returnValue = False

                End If
            Next

        Catch ex As Exception
            ' With RaiseErrors set, the caught exception is replaced by a FileNotFoundException.
            If _RasieErrors Then
                Throw New FileNotFoundException
            Else
                ExceptionManager.Publish(ex)
                returnValue = False
            End If
        End Try

        Return returnValue

    End Function

    ''' <summary>
    ''' Used to create a PDF reference object and Load the current file into it.
    ''' </summary>
    ''' <param name="tFilename">Pdf FileName to Open</param>
    ''' <returns>True or False</returns>
    ''' <remarks>If there is a pdf already being worked on it will be closed</remarks>
    Public Function Open(Optional ByVal tFilename As String = "", Optional ByRef httpServer As HttpServerUtility = Nothing) As Boolean

        ' An empty name reuses PDFFile as set by the constructor or an earlier call.
        If tFilename.Length > 0 Then _PDFFile = tFilename
        If Not File.Exists(_PDFFile) Then Return Nothing
        Dim returnValue As Boolean = True
        Dim pdfHandle As Integer


        Try
            ' Inside ASP.NET too the class is created by its ProgId: Mono's Server.CreateObject has
            ' no COM and always throws.
            If httpServer Is Nothing Then
                pdfDoc = CreateObject("AcroExch.PDDoc")
            Else
                pdfDoc = CreateObject("AcroExch.PDDoc")
            End If
        Catch ex As Exception
            If _RasieErrors Then
                Throw New FileNotFoundException
            Else
                ExceptionManager.Publish(New Exception("Acrobat not found or not permitted by current user"))
                Return False
            End If

        End Try


        Try
            pdfHandle = pdfDoc.Open(_PDFFile)
            ' Acrobat reports a failed open as zero.
            If pdfHandle = 0 Then
                If _RasieErrors Then
                    Throw New FileNotFoundException
                Else
                    ExceptionManager.Publish(New Exception("Unable to load pdf"))
                    Return False
                End If
            End If
        Catch ex As Exception
            If _RasieErrors Then
                Throw ex
            Else
                ExceptionManager.Publish(ex)
                returnValue = False
            End If

        End Try

        Return returnValue

    End Function

    ''' <summary>
    ''' Used to close the current pdf
    ''' </summary>
    ''' <returns>True or False</returns>
    Public Function Close() As Boolean
        Dim returnValue As Boolean = True

        Try

            ' pdfDoc stays Nothing until Open has created it; this call then fails and is reported
            ' like any other error.
            pdfDoc.Close()

        Catch ex As Exception
            If _RasieErrors Then
                Throw ex
            Else
                ExceptionManager.Publish(ex)
                returnValue = False
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Returns the number of pages on the current PDF document
    ''' </summary>
    ''' <returns>Number of Pages. Returns -1 if error or not found.</returns>
    Public Function ReadPages() As Integer
        Dim returnValue As Integer = -1

        Try

            returnValue = pdfDoc.GetNumPages()
        Catch ex As Exception
            If _RasieErrors Then
                Throw ex
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Exports a Page from the current pdf as a thumbnail image using GDI+
    ''' </summary>
    ''' <param name="thumbFile">Exact path on where the thumbnail will be saved to.</param>
    ''' <param name="PageNumber">Page to export. Only used for multiple page PDF. Page 1 default</param>
    ''' <param name="tWidth">X Dimension. Used to make a thumbnail. 76 default.</param>
    ''' <param name="tHeight">Y Dimension. Used to make thumbnail. 104 default.</param>
    ''' <param name="ForceIfExists">If True Overwrites the old image. If False No Overwrite.</param>
    ''' <param name="ClosePDF">If True closes the current pdf after the export. If false leaves current pdf file open</param>
    ''' <returns>True or False</returns>
    ''' <remarks>Default Export Format is PNG but can be overwritten by using ExportFormat property.</remarks>
    Public Function ExportThumbnail(ByVal thumbFile As String, _
                                    Optional ByVal PageNumber As Integer = 1, _
                                    Optional ByVal tWidth As Integer = 76, Optional ByVal tHeight As Integer = 104, _
                                    Optional ByVal ForceIfExists As Boolean = False, _
                                    Optional ByVal ClosePDF As Boolean = True) As Boolean

        Dim pdfPage As Acrobat.CAcroPDPage = Nothing
        Dim pdfRect As Acrobat.CAcroRect = Nothing
        Dim returnValue As Boolean = True

        Try

            ' An existing thumbnail is kept unless ForceIfExists is set, and an empty path is
            ' refused.
            If (File.Exists(thumbFile) And Not ForceIfExists) Or thumbFile.Length = 0 Then
                If _RasieErrors Then
                    Throw New FileNotFoundException
                Else
                    ExceptionManager.Publish(New Exception("Acrobat not found"))
                    Return False
                End If
            End If

            ' AcquirePage takes a zero-based index, while PageNumber counts from 1.
            pdfPage = pdfDoc.AcquirePage(PageNumber - 1)
            Dim pdfSize As Object = pdfPage.GetSize()
            pdfRect = CreateObject("AcroExch.Rect")
            pdfRect.Left = 0
            pdfRect.Right = pdfSize.x
            pdfRect.Top = 0
            pdfRect.Bottom = pdfSize.y

            ' The page is rendered at 100% zoom through the system clipboard, which replaces
            ' whatever the clipboard held. Windows Forms clipboard calls need an STA thread.
            pdfPage.CopyToClipboard(pdfRect, 0, 0, 100)
            Dim dataObj As IDataObject = Clipboard.GetDataObject()

            ' Without a bitmap on the clipboard nothing is saved, yet the result stays True. The bitmap
            ' is asked for by its type name, which also finds the Bitmap format; Mono's X11 clipboard
            ' carries no Bitmap format, only the type name.
            If dataObj.GetDataPresent(GetType(Bitmap).FullName) Then
                Dim tmpImage As Image


                Dim clipImage As Bitmap = CType(dataObj.GetData(GetType(Bitmap).FullName), Bitmap)
                Dim myBitmap As Bitmap

                Dim templateFN As String

                ' Only a page strictly taller than it is wide counts as portrait, so square pages
                ' get the landscape template.
                If pdfSize.x < pdfSize.y Then
                    templateFN = _TemplateFolder & _PortraitFile
                Else
                    templateFN = _TemplateFolder & _LandscapeFile
                    ' Swap width and height with XOR so a landscape page keeps the same frame size
                    ' turned sideways, e.g. 76x104 becomes 104x76. Equal values stay equal.
                    tWidth = tWidth Xor tHeight
                    tHeight = tWidth Xor tHeight
                    tWidth = tWidth Xor tHeight
                End If


                ' A missing template file throws here and is handled by the Catch below.
                myBitmap = New Bitmap(templateFN)

                ' GetThumbnailImage stretches to the exact size given and does not keep the aspect
                ' ratio.
                tmpImage = clipImage.GetThumbnailImage(tWidth, tHeight, Nothing, Nothing)

                ' The canvas is 7 pixels larger than the thumbnail, e.g. 83x111 for the defaults.
                ' Together with the offset of 2 below, this leaves 2 pixels on the top and left
                ' and 5 on the bottom and right for the frame.
                Dim tImage As New System.Drawing.Bitmap(tWidth + 7, tHeight + 7, Imaging.PixelFormat.Format32bppArgb)
                myBitmap.MakeTransparent()
                Dim gdi As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(tImage)

                gdi.DrawImage(tmpImage, 2, 2, tWidth, tHeight)
                ' The template is drawn after the page so that it lies over it, at its own size
                ' from the corner.
                gdi.DrawImage(myBitmap, 0, 0)
                tImage.Save(thumbFile, _ExportFormat)
                gdi.Dispose()

                If ClosePDF Then pdfDoc.Close()



            End If

        Catch ex As Exception
            If _RasieErrors Then
                Throw ex
            Else
                ExceptionManager.Publish(ex)
                returnValue = False
            End If
        Finally
            ' Cleanup has its own Try so that a failed release, for example of objects still
            ' Nothing after an early exit, cannot change the result.
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(pdfPage)
                System.Runtime.InteropServices.Marshal.ReleaseComObject(pdfRect)
                ' The document is released only when it is also closed, so it stays usable for
                ' further exports of other pages.
                If ClosePDF Then System.Runtime.InteropServices.Marshal.ReleaseComObject(pdfDoc)
            Catch ex As Exception
                Err.Clear()
            End Try

        End Try

        Return returnValue

    End Function

#End Region

End Class
