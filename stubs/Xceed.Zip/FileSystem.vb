' Stand-in for Xceed FileSystem (Xceed.FileSystem): disk files and folders, copying files between folders (disk or zip), progress events.
Imports System.Text.RegularExpressions

Namespace FileSystem

    Public NotInheritable Class Licenser
        Private Sub New()
        End Sub

        Public Shared Property LicenseKey As String
    End Class

    ''' <summary>A file of a disk or of a zip archive.</summary>
    Public MustInherit Class AbstractFile
        ' Path below the folder the file was listed from (set by GetFiles).
        Friend RelativeName As String

        Public MustOverride ReadOnly Property FullName As String
        Public MustOverride Property Name As String

        Friend MustOverride Function ReadAllBytes() As Byte()

        Public Sub CopyTo(ByVal destinationFolder As AbstractFolder, ByVal replaceExistingFiles As Boolean)
            destinationFolder.BeginReceive()
            Try
                destinationFolder.ReceiveFile(Me, Name, replaceExistingFiles)
            Finally
                destinationFolder.EndReceive()
            End Try
        End Sub
    End Class

    ''' <summary>A folder of a disk or of a zip archive.</summary>
    Public MustInherit Class AbstractFolder
        Public MustOverride ReadOnly Property FullName As String

        ''' <summary>The files of this folder (and of its sub folders when recursive) whose names fit one of the filters.</summary>
        Public MustOverride Function GetFiles(ByVal recursive As Boolean, ByVal ParamArray filters() As String) As AbstractFile()

        ' Writes the data of source under relativeName in this folder.
        Friend MustOverride Sub ReceiveFile(ByVal source As AbstractFile, ByVal relativeName As String, ByVal replaceExistingFiles As Boolean)

        Friend Overridable Sub BeginReceive()
        End Sub

        Friend Overridable Sub EndReceive()
        End Sub

        Public Sub CopyFilesTo(ByVal destinationFolder As AbstractFolder, ByVal recursive As Boolean, ByVal replaceExistingFiles As Boolean, ByVal ParamArray filters() As String)
            CopyFilesTo(Nothing, Nothing, destinationFolder, recursive, replaceExistingFiles, filters)
        End Sub

        ''' <summary>Copies the files that fit the filters, keeping their sub folders, and reports each one to events.</summary>
        Public Sub CopyFilesTo(ByVal events As FileSystemEvents, ByVal userData As Object, ByVal destinationFolder As AbstractFolder, ByVal recursive As Boolean, ByVal replaceExistingFiles As Boolean, ByVal ParamArray filters() As String)
            Dim files As AbstractFile() = GetFiles(recursive, filters)
            destinationFolder.BeginReceive()
            Try
                For i As Integer = 0 To files.Length - 1
                    destinationFolder.ReceiveFile(files(i), files(i).RelativeName, replaceExistingFiles)
                    If events IsNot Nothing Then events.OnItemProgression(Me, New ItemProgressionEventArgs(i + 1, files.Length))
                Next
            Finally
                destinationFolder.EndReceive()
            End Try
        End Sub

        ' Wildcards * and ?; "*.*" and no filter at all take every name.
        Friend Shared Function Fits(ByVal name As String, ByVal filters() As String) As Boolean
            If filters Is Nothing OrElse filters.Length = 0 Then Return True
            For Each f As String In filters
                If f = "*.*" Then f = "*"
                Dim pattern As String = "^" & Regex.Escape(f).Replace("\*", ".*").Replace("\?", ".") & "$"
                If Regex.IsMatch(name, pattern, RegexOptions.IgnoreCase) Then Return True
            Next
            Return False
        End Function
    End Class

    Public Class DiskFile
        Inherits AbstractFile

        Private _path As String

        Public Sub New(ByVal fullName As String)
            _path = DiskFolder.LocalPath(fullName)
        End Sub

        Public Overrides ReadOnly Property FullName As String
            Get
                Return _path
            End Get
        End Property

        ''' <summary>Setting the name renames the file on disk.</summary>
        Public Overrides Property Name As String
            Get
                Return Path.GetFileName(_path)
            End Get
            Set(ByVal value As String)
                Dim target As String = Path.Combine(Path.GetDirectoryName(_path), value)
                If File.Exists(_path) Then File.Move(_path, target)
                _path = target
            End Set
        End Property

        Public ReadOnly Property Exists As Boolean
            Get
                Return File.Exists(_path)
            End Get
        End Property

        Public Property Attributes As FileAttributes
            Get
                Return File.GetAttributes(_path)
            End Get
            Set(ByVal value As FileAttributes)
                File.SetAttributes(_path, value)
            End Set
        End Property

        ''' <summary>Creates the file, empty.</summary>
        Public Sub Create()
            File.Create(_path).Close()
        End Sub

        Public Sub Delete()
            File.Delete(_path)
        End Sub

        Friend Overrides Function ReadAllBytes() As Byte()
            Return File.ReadAllBytes(_path)
        End Function
    End Class

    Public Class DiskFolder
        Inherits AbstractFolder

        Private ReadOnly _path As String

        Public Sub New(ByVal fullName As String)
            _path = LocalPath(fullName)
        End Sub

        Public Overrides ReadOnly Property FullName As String
            Get
                Return _path
            End Get
        End Property

        Public Overrides Function GetFiles(ByVal recursive As Boolean, ByVal ParamArray filters() As String) As AbstractFile()
            Dim list As New List(Of AbstractFile)
            If Not Directory.Exists(_path) Then Return list.ToArray()
            Dim root As String = _path.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            For Each f As String In Directory.GetFiles(_path, "*", If(recursive, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
                If Fits(Path.GetFileName(f), filters) Then
                    Dim item As New DiskFile(f)
                    item.RelativeName = f.Substring(root.Length)
                    list.Add(item)
                End If
            Next
            Return list.ToArray()
        End Function

        Friend Overrides Sub ReceiveFile(ByVal source As AbstractFile, ByVal relativeName As String, ByVal replaceExistingFiles As Boolean)
            Dim target As String = Path.Combine(_path, LocalPath(relativeName.Replace("/"c, "\"c).TrimStart("\"c)))
            If File.Exists(target) AndAlso Not replaceExistingFiles Then Throw New IOException("The file " & target & " already exists.")
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.WriteAllBytes(target, source.ReadAllBytes())
        End Sub

        ' Callers write Windows paths; backslashes become this system's separator.
        Friend Shared Function LocalPath(ByVal p As String) As String
            If Path.DirectorySeparatorChar = "\"c Then Return p
            Return p.Replace("\"c, Path.DirectorySeparatorChar)
        End Function
    End Class

    Public Class FileSystemEvents
        Public Event ItemProgression(ByVal sender As Object, ByVal e As ItemProgressionEventArgs)

        Friend Sub OnItemProgression(ByVal sender As Object, ByVal e As ItemProgressionEventArgs)
            RaiseEvent ItemProgression(sender, e)
        End Sub
    End Class

    Public Class ItemProgressionEventArgs
        Inherits EventArgs

        Private ReadOnly _allItems As ItemsProgression

        Friend Sub New(ByVal processed As Long, ByVal total As Long)
            _allItems = New ItemsProgression(processed, total)
        End Sub

        ''' <summary>Files copied so far, of all the files of the copy.</summary>
        Public ReadOnly Property AllItems As ItemsProgression
            Get
                Return _allItems
            End Get
        End Property
    End Class

    Public Class ItemsProgression
        Private ReadOnly _processed As Long
        Private ReadOnly _total As Long

        Friend Sub New(ByVal processed As Long, ByVal total As Long)
            _processed = processed
            _total = total
        End Sub

        Public ReadOnly Property Processed As Long
            Get
                Return _processed
            End Get
        End Property

        Public ReadOnly Property Total As Long
            Get
                Return _total
            End Get
        End Property
    End Class

End Namespace
