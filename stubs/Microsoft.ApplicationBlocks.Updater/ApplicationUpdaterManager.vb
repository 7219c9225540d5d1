' Stand-in for Microsoft.ApplicationBlocks.Updater (Updater Application Block: ApplicationUpdaterManager, Manifest and
' the event arguments), written from its callers: it reads the manifest location from the application's config,
' downloads the manifest and the files it lists over HTTP, copies them into the application's folder on Activate and
' raises the download and activation events. Config (app.config):
'   <section name="updaterConfiguration" type="Microsoft.ApplicationBlocks.Updater.UpdaterSectionHandler, Microsoft.ApplicationBlocks.Updater" />
'   <updaterConfiguration manifestUri="http://127.0.0.1:8081/updates/manifest.xml" applicationFolder="(optional)" downloadFolder="(optional)" />
' Manifest: <manifests><manifest id="..." description="..."><files base="http://127.0.0.1:8081/updates/1.1/">
'   <file source="a.dll" /></files></manifest></manifests>  (a single <manifest> root serves too; base defaults to
'   the manifest's own folder). A manifest whose id was activated before is not offered again.
Imports System.Collections.Generic
Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Xml

Namespace Global.Microsoft.ApplicationBlocks.Updater

    ''' <summary>Reads the &lt;updaterConfiguration&gt; section as its XML node.</summary>
    Public Class UpdaterSectionHandler
        Implements IConfigurationSectionHandler

        Public Function Create(ByVal parent As Object, ByVal configContext As Object, ByVal section As XmlNode) As Object Implements IConfigurationSectionHandler.Create
            Return section
        End Function
    End Class

    ''' <summary>One update: the files it brings. Apply marks it for downloading and activating.</summary>
    Public Class Manifest
        Private _apply As Boolean
        Friend ReadOnly ManifestId As String
        Friend ReadOnly Description As String
        Friend ReadOnly Files As New List(Of Uri)

        Friend Sub New(ByVal id As String, ByVal description As String)
            ManifestId = id
            Me.Description = description
        End Sub

        Public Property Apply() As Boolean
            Get
                Return _apply
            End Get
            Set(ByVal value As Boolean)
                _apply = value
            End Set
        End Property
    End Class

    Public Class ManifestEventArgs
        Inherits EventArgs
        Private ReadOnly _manifest As Manifest

        Public Sub New(ByVal manifest As Manifest)
            _manifest = manifest
        End Sub

        Public ReadOnly Property Manifest() As Manifest
            Get
                Return _manifest
            End Get
        End Property
    End Class

    Public Class ManifestErrorEventArgs
        Inherits ManifestEventArgs
        Private ReadOnly _exception As Exception

        Public Sub New(ByVal manifest As Manifest, ByVal exception As Exception)
            MyBase.New(manifest)
            _exception = exception
        End Sub

        Public ReadOnly Property Exception() As Exception
            Get
                Return _exception
            End Get
        End Property
    End Class

    Public Class DownloadStartedEventArgs
        Inherits ManifestEventArgs

        Public Sub New(ByVal manifest As Manifest)
            MyBase.New(manifest)
        End Sub
    End Class

    Public Class DownloadProgressEventArgs
        Inherits ManifestEventArgs
        Private ReadOnly _transferred As Long
        Private ReadOnly _total As Long

        Public Sub New(ByVal manifest As Manifest, ByVal bytesTransferred As Long, ByVal bytesTotal As Long)
            MyBase.New(manifest)
            _transferred = bytesTransferred
            _total = bytesTotal
        End Sub

        Public ReadOnly Property BytesTransferred() As Long
            Get
                Return _transferred
            End Get
        End Property

        ''' <summary>The manifest's total size, as far as the server has told it so far.</summary>
        Public ReadOnly Property BytesTotal() As Long
            Get
                Return _total
            End Get
        End Property
    End Class

    Public Class ActivationCompleteEventArgs
        Inherits ManifestEventArgs
        Private ReadOnly _success As Boolean

        Public Sub New(ByVal manifest As Manifest, ByVal success As Boolean)
            MyBase.New(manifest)
            _success = success
        End Sub

        Public ReadOnly Property Success() As Boolean
            Get
                Return _success
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Compare kinds as the callers match them against a table's Clone number (-2 Never, -1 System, 0 Ignore,
    ''' 1 Shallow, 2 Deep, 3 Shallow/Deep): a shallow pack takes 1 and 3, a deep one 1 to 3; Remove is Never.
    ''' </summary>
    Public Enum ComparisonTypes
        Remove = -2
        Mandatory = 1
        Ignore = 2
        AddDeleteUpdate = 2
        AddAlways = 2
        RecreateReleaseData = 3
    End Enum

    Public Class ApplicationUpdaterManager
        Private Shared _updater As ApplicationUpdaterManager
        Private Shared ReadOnly _lock As New Object

        Private ReadOnly _manifestUri As Uri
        Private ReadOnly _applicationFolder As String
        Private ReadOnly _downloadFolder As String

        Public Event DownloadStarted(ByVal sender As Object, ByVal e As DownloadStartedEventArgs)
        Public Event DownloadProgress(ByVal sender As Object, ByVal e As DownloadProgressEventArgs)
        Public Event DownloadCompleted(ByVal sender As Object, ByVal e As ManifestEventArgs)
        Public Event DownloadError(ByVal sender As Object, ByVal e As ManifestErrorEventArgs)
        Public Event ActivationInitializing(ByVal sender As Object, ByVal e As ManifestEventArgs)
        Public Event ActivationInitializationAborted(ByVal sender As Object, ByVal e As ManifestEventArgs)
        Public Event ActivationStarted(ByVal sender As Object, ByVal e As ManifestEventArgs)
        Public Event ActivationError(ByVal sender As Object, ByVal e As ManifestErrorEventArgs)
        Public Event ActivationCompleted(ByVal sender As Object, ByVal e As ActivationCompleteEventArgs)

        Private Sub New(ByVal section As XmlElement)
            _manifestUri = New Uri(section.GetAttribute("manifestUri"))
            _applicationFolder = section.GetAttribute("applicationFolder")
            If _applicationFolder.Length = 0 Then _applicationFolder = AppDomain.CurrentDomain.BaseDirectory
            _downloadFolder = section.GetAttribute("downloadFolder")
            If _downloadFolder.Length = 0 Then _downloadFolder = Path.Combine(Path.GetTempPath(), "updater-" & Path.GetFileName(_applicationFolder.TrimEnd(Path.DirectorySeparatorChar)))
        End Sub

        ''' <summary>The application's updater, made from its &lt;updaterConfiguration&gt; section on first use.</summary>
        Public Shared Function GetUpdater() As ApplicationUpdaterManager
            SyncLock _lock
                If _updater Is Nothing Then
                    Dim section As XmlElement = TryCast(ConfigurationManager.GetSection("updaterConfiguration"), XmlElement)
                    If section Is Nothing OrElse section.GetAttribute("manifestUri").Length = 0 Then
                        Throw New ConfigurationErrorsException("The updaterConfiguration section with a manifestUri is missing from the application's config.")
                    End If
                    _updater = New ApplicationUpdaterManager(section)
                End If
                Return _updater
            End SyncLock
        End Function

        ''' <summary>Downloads the manifest document and returns the manifests not activated before.</summary>
        Public Function CheckForUpdates() As Manifest()
            Dim doc As New XmlDocument
            Using client As New WebClient()
                doc.LoadXml(client.DownloadString(_manifestUri))
            End Using
            Dim applied As List(Of String) = ReadApplied()
            Dim found As New List(Of Manifest)
            For Each node As XmlElement In doc.SelectNodes("//manifest")
                Dim id As String = node.GetAttribute("id")
                If id.Length = 0 OrElse applied.Contains(id) Then Continue For
                Dim m As New Manifest(id, node.GetAttribute("description"))
                Dim filesNode As XmlElement = TryCast(node.SelectSingleNode("files"), XmlElement)
                If Not filesNode Is Nothing Then
                    Dim baseUri As Uri = _manifestUri
                    If filesNode.GetAttribute("base").Length > 0 Then baseUri = New Uri(_manifestUri, filesNode.GetAttribute("base"))
                    For Each fileNode As XmlElement In filesNode.SelectNodes("file")
                        m.Files.Add(New Uri(baseUri, fileNode.GetAttribute("source")))
                    Next
                End If
                found.Add(m)
            Next
            Return found.ToArray()
        End Function

        ''' <summary>Downloads the files of the manifests marked Apply on a worker thread, raising the download events.</summary>
        Public Sub BeginDownload(ByVal manifests() As Manifest)
            Dim worker As New Thread(Sub() DownloadAll(manifests))
            worker.IsBackground = True
            worker.Start()
        End Sub

        Private Sub DownloadAll(ByVal manifests() As Manifest)
            For Each m As Manifest In manifests
                If Not m.Apply Then Continue For
                Try
                    RaiseEvent DownloadStarted(Me, New DownloadStartedEventArgs(m))
                    Dim folder As String = ManifestFolder(m)
                    Directory.CreateDirectory(folder)
                    Dim transferred As Long = 0
                    Dim total As Long = 0
                    For Each source As Uri In m.Files
                        Dim request As WebRequest = WebRequest.Create(source)
                        Using response As WebResponse = request.GetResponse()
                            If response.ContentLength > 0 Then total += response.ContentLength
                            Using input As Stream = response.GetResponseStream(), output As FileStream = File.Create(Path.Combine(folder, Path.GetFileName(source.LocalPath)))
                                Dim buffer(8191) As Byte
                                Dim read As Integer = input.Read(buffer, 0, buffer.Length)
                                While read > 0
                                    output.Write(buffer, 0, read)
                                    transferred += read
                                    RaiseEvent DownloadProgress(Me, New DownloadProgressEventArgs(m, transferred, Math.Max(total, transferred)))
                                    read = input.Read(buffer, 0, buffer.Length)
                                End While
                            End Using
                        End Using
                    Next
                    File.WriteAllText(Path.Combine(folder, ".complete"), m.ManifestId)
                    RaiseEvent DownloadCompleted(Me, New ManifestEventArgs(m))
                Catch ex As Exception
                    RaiseEvent DownloadError(Me, New ManifestErrorEventArgs(m, ex))
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Copies each downloaded manifest's files into the application's folder and records the manifest as applied.
        ''' A manifest whose download is not complete is aborted at initialization.
        ''' </summary>
        Public Sub Activate(ByVal manifests() As Manifest)
            For Each m As Manifest In manifests
                RaiseEvent ActivationInitializing(Me, New ManifestEventArgs(m))
                Dim folder As String = ManifestFolder(m)
                If Not File.Exists(Path.Combine(folder, ".complete")) Then
                    RaiseEvent ActivationInitializationAborted(Me, New ManifestEventArgs(m))
                    Continue For
                End If
                Try
                    RaiseEvent ActivationStarted(Me, New ManifestEventArgs(m))
                    For Each source As Uri In m.Files
                        Dim name As String = Path.GetFileName(source.LocalPath)
                        File.Copy(Path.Combine(folder, name), Path.Combine(_applicationFolder, name), True)
                    Next
                    File.AppendAllText(AppliedFile, m.ManifestId & Environment.NewLine)
                    Directory.Delete(folder, True)
                    RaiseEvent ActivationCompleted(Me, New ActivationCompleteEventArgs(m, True))
                Catch ex As Exception
                    RaiseEvent ActivationError(Me, New ManifestErrorEventArgs(m, ex))
                End Try
            Next
        End Sub

        Private Function ManifestFolder(ByVal m As Manifest) As String
            Dim safe As String = m.ManifestId
            For Each c As Char In Path.GetInvalidFileNameChars()
                safe = safe.Replace(c, "_"c)
            Next
            Return Path.Combine(_downloadFolder, safe)
        End Function

        Private ReadOnly Property AppliedFile() As String
            Get
                Return Path.Combine(_applicationFolder, "updater.applied")
            End Get
        End Property

        Private Function ReadApplied() As List(Of String)
            Dim ids As New List(Of String)
            If File.Exists(AppliedFile) Then
                For Each line As String In File.ReadAllLines(AppliedFile)
                    If line.Trim().Length > 0 Then ids.Add(line.Trim())
                Next
            End If
            Return ids
        End Function
    End Class

End Namespace
