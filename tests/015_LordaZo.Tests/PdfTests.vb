Imports System.Drawing
Imports System.IO
Imports System.Text
Imports Xunit

Public Class PdfTests

    ''' <summary>A PDF of two pages: a red portrait page of 200x300 points and a landscape one.</summary>
    Private Shared Function MakePdf() As String
        Dim objects As String() = {
            "<< /Type /Catalog /Pages 2 0 R >>",
            "<< /Type /Pages /Kids [3 0 R 5 0 R] /Count 2 >>",
            "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 200 300] /Contents 4 0 R >>",
            "<< /Length 31 >>" & vbLf & "stream" & vbLf & "1 0 0 rg 0 0 200 300 re f" & vbLf & "endstream",
            "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 300 200] >>"}
        Dim pdf As New StringBuilder("%PDF-1.4" & vbLf)
        Dim offsets As New List(Of Integer)
        For i As Integer = 0 To objects.Length - 1
            offsets.Add(pdf.Length)
            pdf.Append(i + 1).Append(" 0 obj" & vbLf).Append(objects(i)).Append(vbLf & "endobj" & vbLf)
        Next
        Dim xref As Integer = pdf.Length
        pdf.Append("xref" & vbLf & "0 " & (objects.Length + 1) & vbLf & "0000000000 65535 f " & vbLf)
        For Each offset As Integer In offsets
            pdf.Append(offset.ToString("0000000000")).Append(" 00000 n " & vbLf)
        Next
        pdf.Append("trailer" & vbLf & "<< /Size " & (objects.Length + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF")
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".pdf")
        IO.File.WriteAllText(file, pdf.ToString(), Encoding.ASCII)
        Return file
    End Function

    <Fact>
    Public Sub ExportThumbnailRendersTheFirstPageOntoTheTemplate()
        Dim file As String = MakePdf()
        Dim thumb As String = Path.ChangeExtension(file, ".png")
        Dim folder As String = Environment.CurrentDirectory
        Try
            ' As the web site calls it, from another folder: the templates are read beside the library.
            Environment.CurrentDirectory = Path.GetTempPath()
            Dim doc As New PDF(file)
            doc.RaiseErrors = True
            Assert.True(doc.Open())
            Assert.Equal(2, doc.ReadPages())
            Assert.True(doc.ExportThumbnail(thumb))
            Using image As New Bitmap(thumb)
                Assert.Equal(New Size(83, 111), image.Size)
                Assert.Equal(Color.Red.ToArgb(), image.GetPixel(40, 55).ToArgb())
            End Using
        Finally
            Environment.CurrentDirectory = folder
            IO.File.Delete(file)
            IO.File.Delete(thumb)
        End Try
    End Sub

    <Fact>
    Public Sub ExportThumbnailShowsThePageThroughAnOpaqueTemplate()
        Dim file As String = MakePdf()
        Dim thumb As String = Path.ChangeExtension(file, ".png")
        Dim doc As New PDF(file)
        ' A plain white template, without a transparent pixel, in the template folder beside the shipped ones.
        Dim template As String = Path.Combine(doc.TemplateFolder, Guid.NewGuid().ToString("N") & ".png")
        Try
            Using frame As New Bitmap(83, 111)
                Using g As Graphics = Graphics.FromImage(frame)
                    g.Clear(Color.White)
                End Using
                frame.Save(template, Imaging.ImageFormat.Png)
            End Using
            doc.RaiseErrors = True
            doc.PortraitFile = Path.GetFileName(template)
            Assert.True(doc.Open())
            Assert.True(doc.ExportThumbnail(thumb))
            Using image As New Bitmap(thumb)
                Assert.Equal(Color.Red.ToArgb(), image.GetPixel(40, 55).ToArgb())
            End Using
        Finally
            IO.File.Delete(file)
            IO.File.Delete(thumb)
            IO.File.Delete(template)
        End Try
    End Sub

End Class
