' Stand-in for the Acrobat COM library (AcroExch.PDDoc, AcroExch.Rect): opens a PDF, counts its pages
' and copies a page's image to the clipboard, through poppler-utils (pdfinfo, pdftoppm).
Imports System.Diagnostics
Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace Acrobat

    ''' <summary>A PDF document. Open returns False when the file is not a PDF that pdfinfo reads.</summary>
    <ProgId("AcroExch.PDDoc")> _
    Public Class CAcroPDDoc
        Private _File As String
        Private _Info As String

        Public Function Open(ByVal szFullPath As String) As Boolean
            _File = Nothing
            _Info = Poppler.Run("pdfinfo", Poppler.Quote(szFullPath))
            If _Info Is Nothing Then Return False
            _File = szFullPath
            Return True
        End Function

        Public Function Close() As Boolean
            _File = Nothing
            _Info = Nothing
            Return True
        End Function

        Public Function GetNumPages() As Integer
            If _File Is Nothing Then Return -1
            Return Integer.Parse(Regex.Match(_Info, "^Pages:\s+(\d+)", RegexOptions.Multiline).Groups(1).Value)
        End Function

        ''' <summary>nPage counts from 0. Nothing when the page does not exist.</summary>
        Public Function AcquirePage(ByVal nPage As Integer) As CAcroPDPage
            If _File Is Nothing OrElse nPage < 0 OrElse nPage >= GetNumPages() Then Return Nothing
            Return New CAcroPDPage(_File, nPage + 1)
        End Function
    End Class

    ''' <summary>A page of an open document.</summary>
    Public Class CAcroPDPage
        Private ReadOnly _File As String
        Private ReadOnly _Number As Integer

        Friend Sub New(ByVal file As String, ByVal number As Integer)
            _File = file
            _Number = number
        End Sub

        ''' <summary>The page size in points (1/72 inch), rounded.</summary>
        Public Function GetSize() As CAcroPoint
            Dim info As String = Poppler.Run("pdfinfo", String.Format("-f {0} -l {0} {1}", _Number, Poppler.Quote(_File)))
            Dim m As Match = Regex.Match(info, "size:\s+([\d.]+) x ([\d.]+) pts")
            Dim size As New CAcroPoint
            size.x = CShort(Math.Round(Double.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture)))
            size.y = CShort(Math.Round(Double.Parse(m.Groups(2).Value, CultureInfo.InvariantCulture)))
            Return size
        End Function

        ''' <summary>
        ''' Renders the part of the page inside rect (in points) at nZoom percent and puts the image on
        ''' the clipboard. nXOrigin/nYOrigin place it in the target; a lone image has no target, so
        ''' they are not used.
        ''' </summary>
        Public Function CopyToClipboard(ByVal boundRect As CAcroRect, ByVal nXOrigin As Short, ByVal nYOrigin As Short, ByVal nZoom As Short) As Boolean
            Dim scale As Double = nZoom / 100.0
            Dim prefix As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
            Dim args As String = String.Format(CultureInfo.InvariantCulture, _
                "-png -singlefile -f {0} -l {0} -r {1} -x {2} -y {3} -W {4} -H {5} {6} {7}", _
                _Number, 72 * scale, CInt(boundRect.Left * scale), CInt(boundRect.Top * scale), _
                CInt((boundRect.Right - boundRect.Left) * scale), CInt((boundRect.Bottom - boundRect.Top) * scale), _
                Poppler.Quote(_File), Poppler.Quote(prefix))
            If Poppler.Run("pdftoppm", args) Is Nothing Then Return False
            Dim page As Bitmap
            Using rendered As Image = Image.FromFile(prefix & ".png")
                page = New Bitmap(rendered)
            End Using
            File.Delete(prefix & ".png")
            ' Under the bitmap format and under its type name, as a DataObject made from a bitmap
            ' offers it (Mono's X11 clipboard carries only the second).
            Dim data As New DataObject(DataFormats.Bitmap, page)
            data.SetData(GetType(Bitmap).FullName, page)
            Clipboard.SetDataObject(data, True)
            Return True
        End Function
    End Class

    ''' <summary>A rectangle in points.</summary>
    <ProgId("AcroExch.Rect")> _
    Public Class CAcroRect
        Public Left As Short
        Public Top As Short
        Public Right As Short
        Public Bottom As Short
    End Class

    ''' <summary>A point or size in points.</summary>
    Public Class CAcroPoint
        Public x As Short
        Public y As Short
    End Class

    Friend Module Poppler
        Friend Function Quote(ByVal value As String) As String
            Return """" & value.Replace("""", "\""") & """"
        End Function

        ''' <summary>Runs a poppler-utils tool; its output, or Nothing when it fails.</summary>
        Friend Function Run(ByVal tool As String, ByVal arguments As String) As String
            Dim start As New ProcessStartInfo(tool, arguments)
            start.UseShellExecute = False
            start.RedirectStandardOutput = True
            start.RedirectStandardError = True
            Using p As Process = Process.Start(start)
                Dim output As String = p.StandardOutput.ReadToEnd()
                p.StandardError.ReadToEnd()
                p.WaitForExit()
                If p.ExitCode <> 0 Then Return Nothing
                Return output
            End Using
        End Function
    End Module

End Namespace
