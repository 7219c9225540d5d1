Imports System.ComponentModel
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Configuration
    ''' <summary>
    ''' A file of a configuration (a row of the config files), held by FileList under its
    ''' FilenamePath.
    ''' </summary>
    Public Class File
        Public Event VerboseEvent(ByVal sender As Object, ByRef e As IEventable)
        Public Event FileError(ByVal sender As Object, ByVal e As IEventable)

        <Browsable(False)> Public Parent As FileList
        Private _ConnectionString As String

        Public Sub New(ByVal aConnection As String)
            _ConnectionString = aConnection
        End Sub

        <Browsable(False)> Public Property ID As Integer
        <Category("Configuration")> Public Property Title As String = ""
        <Category("Configuration")> Public Property Name As String = ""
        <Category("Configuration")> Public Property Path As String = ""
        <Category("Configuration")> Public Property Size As Integer
        <Category("Configuration")> Public Property FileDate As DateTime
        <Category("Configuration")> Public Property Major As Integer
        <Category("Configuration")> Public Property Minor As Integer
        <Category("Configuration")> Public Property Revision As Integer
        <Category("Configuration")> Public Property Build As Integer
        <Category("Configuration")> Public Property Description As String = ""
        <Category("Configuration")> Public Property Status As Integer
        <Category("Configuration")> Public Property MD5 As String = ""
        <Category("Configuration")> Public Property ConfigFileID As Integer
        <Category("Configuration")> Public Property Ignore As Boolean
        <Category("Configuration")> Public Property Release As Integer

        ''' <summary>
        ''' The file's path and name relative to the web directory, e.g. "bin\app.dll".
        ''' </summary>
        <Browsable(False)> Public ReadOnly Property FilenamePath() As String
            Get
                If Path.Length = 0 Then Return Name
                Return Path.TrimEnd("\"c) & "\" & Name
            End Get
        End Property

        Public Function Load(ByVal aFile As DataRow) As Boolean
            Try
                ID = aFile("IDConfigFile")
                Title = aFile("FileTitle") & ""
                Name = aFile("FileName")
                Path = aFile("FilePath") & ""
                Size = aFile("FileSize")
                FileDate = aFile("FileDate")
                Major = aFile("FileMajor")
                Minor = aFile("FileMinor")
                Revision = aFile("FileRev")
                Build = aFile("FileBuild")
                Description = aFile("Description") & ""
                Status = aFile("FileStatus")
                MD5 = aFile("FileMD5") & ""
                ConfigFileID = aFile("ConfigFileID")
                Ignore = CBool(aFile("FileIgnore"))
                Release = aFile("Release")
                Return True
            Catch ex As Exception
                ExceptionManager.Publish(ex)
                RaiseEvent FileError(Me, New DbaseEventArgs("Load", EventArgType.Message, EventLogEntryType.Error, "Unable to load file", ex.Message & ex.StackTrace))
                Return False
            End Try
        End Function

        <Browsable(False)> Public Property CanEdit As Boolean

        ''' <summary>
        ''' Saves the entry through its list, which updates or adds its row.
        ''' </summary>
        Public Function Save() As Boolean
            If Parent Is Nothing Then Return False
            Return Parent.SaveFile(Me)
        End Function

        ''' <summary>
        ''' Takes the size, date, version, status and MD5 of the file on disk at aPath and saves them.
        ''' </summary>
        Public Function Update(ByVal aPath As String) As Boolean
            If Not IO.File.Exists(aPath) Then Return False
            Dim onDisk As Data.ConfigFile = Data.ConfigFile.sReadFile(aPath)
            Size = onDisk.fileSize
            FileDate = onDisk.fileDate
            Major = onDisk.fileMajor
            Minor = onDisk.fileMinor
            Revision = onDisk.fileRev
            Build = onDisk.fileBuild
            Status = onDisk.fileStatus
            MD5 = onDisk.fileMD5
            Return Save()
        End Function

        Public Overrides Function ToString() As String
            Return FilenamePath
        End Function
    End Class
End Namespace
