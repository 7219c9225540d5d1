' Stand-in for Xceed Zip (Xceed.Zip): zip archives written and read with DotNetZip, entries encrypted with the password set (PKZIP encryption).
' Deflate64 can't be written with DotNetZip: CompressionMethod.Deflated64 is written as Deflate.
Imports Xceed.FileSystem
Imports Xceed.Compression

Namespace Zip

    Public NotInheritable Class Licenser
        Private Sub New()
        End Sub

        Public Shared Property LicenseKey As String
    End Class

    ''' <summary>A folder inside a zip archive; EntryPath is "" for the root, else "a/b/".</summary>
    Public Class ZippedFolder
        Inherits AbstractFolder

        Friend Archive As ZipArchive
        Friend ReadOnly EntryPath As String

        Friend Sub New(ByVal archive As ZipArchive, ByVal entryPath As String)
            Me.Archive = archive
            Me.EntryPath = entryPath
        End Sub

        Public Overrides ReadOnly Property FullName As String
            Get
                Return "\" & EntryPath.Replace("/"c, "\"c)
            End Get
        End Property

        Public Overrides Function GetFiles(ByVal recursive As Boolean, ByVal ParamArray filters() As String) As AbstractFile()
            Dim list As New List(Of AbstractFile)
            For Each entryName As String In Archive.EntryNames()
                If entryName.StartsWith(EntryPath, StringComparison.OrdinalIgnoreCase) Then
                    Dim rel As String = entryName.Substring(EntryPath.Length)
                    If (recursive OrElse rel.IndexOf("/"c) < 0) AndAlso Fits(rel.Substring(rel.LastIndexOf("/"c) + 1), filters) Then
                        Dim item As New ZippedFile(Archive, entryName)
                        item.RelativeName = rel
                        list.Add(item)
                    End If
                End If
            Next
            Return list.ToArray()
        End Function

        Friend Overrides Sub ReceiveFile(ByVal source As AbstractFile, ByVal relativeName As String, ByVal replaceExistingFiles As Boolean)
            Archive.AddEntry(EntryPath & relativeName.Replace("\"c, "/"c).TrimStart("/"c), source.ReadAllBytes(), replaceExistingFiles)
        End Sub

        Friend Overrides Sub BeginReceive()
            Archive.BeginUpdate()
        End Sub

        Friend Overrides Sub EndReceive()
            Archive.EndUpdate()
        End Sub
    End Class

    ''' <summary>A zip file on disk. Changes made between BeginUpdate and EndUpdate are written together at EndUpdate.</summary>
    Public Class ZipArchive
        Inherits ZippedFolder

        Private ReadOnly _zipFile As DiskFile
        Private _updates As Integer
        Private ReadOnly _pending As New List(Of Tuple(Of String, Byte(), Boolean))
        ' Password used to read encrypted entries (set by QuickZip).
        Public Property DefaultDecryptionPassword As String = ""

        Public Sub New(ByVal zipFile As DiskFile)
            MyBase.New(Nothing, "")
            Archive = Me
            _zipFile = zipFile
        End Sub

        Public Property DefaultEncryptionPassword As String = ""
        Public Property DefaultCompressionLevel As CompressionLevel = CompressionLevel.Normal
        Public Property DefaultCompressionMethod As CompressionMethod = CompressionMethod.Deflated

        Public Sub BeginUpdate()
            _updates += 1
        End Sub

        Public Sub EndUpdate()
            _updates -= 1
            If _updates <= 0 Then
                _updates = 0
                Commit()
            End If
        End Sub

        ''' <summary>A folder of the archive: "\" is the root, "\bin" a sub folder.</summary>
        Public Function GetFolder(ByVal folderName As String) As AbstractFolder
            Dim p As String = folderName.Replace("\"c, "/"c).Trim("/"c)
            Return New ZippedFolder(Me, If(p.Length = 0, "", p & "/"))
        End Function

        Friend Function EntryNames() As List(Of String)
            Dim names As New List(Of String)
            If Not HasData() Then Return names
            Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(_zipFile.FullName)
                For Each e As Ionic.Zip.ZipEntry In zip.Entries
                    If Not e.IsDirectory Then names.Add(e.FileName)
                Next
            End Using
            Return names
        End Function

        Friend Function ReadEntry(ByVal entryName As String) As Byte()
            Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(_zipFile.FullName)
                Dim entry As Ionic.Zip.ZipEntry = zip(entryName)
                Using data As New MemoryStream
                    If entry.UsesEncryption Then
                        If String.IsNullOrEmpty(DefaultDecryptionPassword) Then Throw New InvalidDecryptionPasswordException(entryName)
                        Try
                            entry.ExtractWithPassword(data, DefaultDecryptionPassword)
                        Catch ex As Exception When TypeOf ex Is Ionic.Zip.BadPasswordException OrElse TypeOf ex Is Ionic.Zip.BadCrcException OrElse TypeOf ex Is Ionic.Zlib.ZlibException
                            ' PKZIP encryption checks a password by one byte only: a wrong one that passes
                            ' it yields data that fails its CRC or doesn't inflate.
                            Throw New InvalidDecryptionPasswordException(entryName)
                        End Try
                    Else
                        entry.Extract(data)
                    End If
                    Return data.ToArray()
                End Using
            End Using
        End Function

        Friend Sub RenameEntry(ByVal entryName As String, ByVal newName As String)
            Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(_zipFile.FullName)
                zip(entryName).FileName = newName
                zip.Save()
            End Using
        End Sub

        Friend Sub AddEntry(ByVal entryName As String, ByVal data As Byte(), ByVal replaceExistingFiles As Boolean)
            _pending.Add(Tuple.Create(entryName, data, replaceExistingFiles))
            If _updates = 0 Then Commit()
        End Sub

        Private Function HasData() As Boolean
            Return File.Exists(_zipFile.FullName) AndAlso New FileInfo(_zipFile.FullName).Length > 0
        End Function

        Private Sub Commit()
            If _pending.Count = 0 Then Return
            Dim items As Tuple(Of String, Byte(), Boolean)() = _pending.ToArray()
            _pending.Clear()
            Using zip As Ionic.Zip.ZipFile = If(HasData(), Ionic.Zip.ZipFile.Read(_zipFile.FullName), New Ionic.Zip.ZipFile())
                If Not String.IsNullOrEmpty(DefaultEncryptionPassword) Then
                    zip.Password = DefaultEncryptionPassword
                    zip.Encryption = Ionic.Zip.EncryptionAlgorithm.PkzipWeak
                End If
                If DefaultCompressionMethod = CompressionMethod.Stored Then
                    zip.CompressionMethod = Ionic.Zip.CompressionMethod.None
                Else
                    zip.CompressionMethod = Ionic.Zip.CompressionMethod.Deflate
                    zip.CompressionLevel = ZLibLevel(DefaultCompressionLevel)
                End If
                For Each item As Tuple(Of String, Byte(), Boolean) In items
                    If zip.ContainsEntry(item.Item1) Then
                        If Not item.Item3 Then Throw New IOException("The file " & item.Item1 & " already exists in " & _zipFile.FullName & ".")
                        zip.RemoveEntry(item.Item1)
                    End If
                    zip.AddEntry(item.Item1, item.Item2)
                Next
                zip.Save(_zipFile.FullName)
            End Using
        End Sub
    End Class

    Public Class ZippedFile
        Inherits AbstractFile

        Private ReadOnly _archive As ZipArchive
        Private _entryName As String

        Friend Sub New(ByVal archive As ZipArchive, ByVal entryName As String)
            _archive = archive
            _entryName = entryName
        End Sub

        Public Overrides ReadOnly Property FullName As String
            Get
                Return "\" & _entryName.Replace("/"c, "\"c)
            End Get
        End Property

        Public Overrides Property Name As String
            Get
                Return _entryName.Substring(_entryName.LastIndexOf("/"c) + 1)
            End Get
            Set(ByVal value As String)
                Dim newName As String = _entryName.Substring(0, _entryName.LastIndexOf("/"c) + 1) & value
                _archive.RenameEntry(_entryName, newName)
                _entryName = newName
            End Set
        End Property

        Friend Overrides Function ReadAllBytes() As Byte()
            Return _archive.ReadEntry(_entryName)
        End Function
    End Class

    ''' <summary>One-call unzipping.</summary>
    Public NotInheritable Class QuickZip
        Private Sub New()
        End Sub

        Public Shared Sub Unzip(ByVal zipFileName As String, ByVal destinationFolder As String, ByVal replaceExistingFiles As Boolean, ByVal recursive As Boolean, ByVal preservePaths As Boolean, ByVal ParamArray filesToUnzip() As String)
            Unzip(zipFileName, destinationFolder, "", replaceExistingFiles, recursive, preservePaths, filesToUnzip)
        End Sub

        ''' <summary>Extracts the files that fit filesToUnzip. Every failure, a wrong password too (as InnerException), comes as a QuickZipException.</summary>
        Public Shared Sub Unzip(ByVal zipFileName As String, ByVal destinationFolder As String, ByVal password As String, ByVal replaceExistingFiles As Boolean, ByVal recursive As Boolean, ByVal preservePaths As Boolean, ByVal ParamArray filesToUnzip() As String)
            Try
                If Not File.Exists(DiskFolder.LocalPath(zipFileName)) Then Throw New FileNotFoundException("The zip file was not found.", zipFileName)
                Dim archive As New ZipArchive(New DiskFile(zipFileName))
                archive.DefaultDecryptionPassword = password
                Dim destination As New DiskFolder(destinationFolder)
                For Each item As AbstractFile In archive.GetFiles(recursive, filesToUnzip)
                    destination.ReceiveFile(item, If(preservePaths, item.RelativeName, item.Name), replaceExistingFiles)
                Next
            Catch ex As Exception
                Throw New QuickZipException(ex.Message, ex)
            End Try
        End Sub
    End Class

    Public Class QuickZipException
        Inherits Exception

        Public Sub New(ByVal message As String, ByVal innerException As Exception)
            MyBase.New(message, innerException)
        End Sub
    End Class

    Public Class InvalidDecryptionPasswordException
        Inherits Exception

        Public Sub New(ByVal entryName As String)
            MyBase.New("The password can't decrypt " & entryName & ".")
        End Sub
    End Class

End Namespace
