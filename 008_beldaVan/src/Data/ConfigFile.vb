' Builds a snapshot of one file on disk: its name, full path, directory relative to a root, size,
' last write time, Base64 MD5 hash and a status code. It also carries four version numbers, which
' only ToString and Equals use. All three read functions follow the same steps. They tidy the
' requested name and split it into name and directory, and if the file exists they fill in size
' and date, set status 1 and hash the content. The instance ReadFile reports problems through its
' MsgError and MissingFile events as well as ExceptionManager, while the shared sReadFile
' overloads can only publish to ExceptionManager. Each read returns a new object and does not fill
' the one it is called on.
Imports ActiveUp.Mail
Imports PriteLix.cssBELDANIA
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.IO
Imports System.Security.Cryptography

Namespace Data
Public Class ConfigFile
    Private _fileSize As Integer = 0
    ''' <summary>
    ''' Defaults to the time of construction, so an object for a file that was never found still
    ''' carries a date.
    ''' </summary>
    Private _fileDate As DateTime = Now
    ''' <summary>
    ''' 0 while unread or when a read stops early, 1 once the file was found, -1 when the path-based
    ''' reads find no file.
    ''' </summary>
    Private _fileStatus As Integer = 0
    ''' <summary>
    ''' Holds the Base64 form of the 16-byte MD5 digest (24 characters), and stays empty if hashing
    ''' failed or the file was not found.
    ''' </summary>
    Private _fileMD5 As String = ""
    Private _fullPath As String = ""
    Private _fileName As String = ""
    Private _filePath As String = ""
    Private _fileParent As Integer = 0
    Private _fileIgnore As Boolean = False
    Private _fileMaj As Integer = 1
    Private _fileMin As Integer = 0
    Private _fileRev As Integer = 0
    Private _fileBld As Integer = 0

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Sets only the path and status; name, size, date and hash keep their defaults until assigned.
    ''' </summary>
    Public Sub New(ByVal aFullpath As String, ByVal aStatus As Integer)
        _fullPath = aFullpath
        _fileStatus = aStatus
    End Sub

    Public Property fileIgnore() As Boolean
        Get
            Return _fileIgnore
        End Get
        Set(ByVal Value As Boolean)
            _fileIgnore = Value
        End Set
    End Property
    Public Property fileBuild() As Integer
        Get
            Return _fileBld
        End Get
        Set(ByVal Value As Integer)
            _fileBld = Value
        End Set
    End Property
    Public Property fileMinor() As Integer
        Get
            Return _fileMin
        End Get
        Set(ByVal Value As Integer)
            _fileMin = Value
        End Set
    End Property
    Public Property fileRev() As Integer
        Get
            Return _fileRev
        End Get
        Set(ByVal Value As Integer)
            _fileRev = Value
        End Set
    End Property
    Public Property fileParent() As Integer
        Get
            Return _fileParent
        End Get
        Set(ByVal Value As Integer)
            _fileParent = Value
        End Set
    End Property
    Public Property fileMajor() As Integer
        Get
            Return _fileMaj
        End Get
        Set(ByVal Value As Integer)
            _fileMaj = Value
        End Set
    End Property
    Public Property fileSize() As Integer
        Get
            Return _fileSize
        End Get
        Set(ByVal Value As Integer)
            _fileSize = Value
        End Set
    End Property
    Public Property fileDate() As DateTime
        Get
            Return _fileDate
        End Get
        Set(ByVal Value As DateTime)
            _fileDate = Value
        End Set
    End Property
    Public Property fileStatus() As Integer
        Get
            Return _fileStatus
        End Get
        Set(ByVal Value As Integer)
            _fileStatus = Value
        End Set
    End Property
    Public Property fileMD5() As String
        Get
            Return _fileMD5
        End Get
        Set(ByVal Value As String)
            _fileMD5 = Value
        End Set
    End Property
    Public Property fullPath() As String
        Get
            Return _fullPath
        End Get
        Set(ByVal Value As String)
            _fullPath = Value
        End Set
    End Property
    Public Property fileName() As String
        Get
            Return _fileName
        End Get
        Set(ByVal Value As String)
            _fileName = Value
        End Set
    End Property
    Public Property filePath() As String
        Get
            Return _filePath
        End Get
        Set(ByVal Value As String)
            _filePath = Value
        End Set
    End Property

    ''' <summary>
    ''' Raised only by the instance ReadFile, on the object it was called on and not on the
    ''' ConfigFile it returns.
    ''' </summary>
    Public Event MsgError(ByVal message As String)
    Public Event MissingFile(ByVal bfilename As String)
    ''' <summary>
    ''' Combines aRoot and aFile by plain concatenation, so aRoot is expected to end with a
    ''' backslash. For example, aRoot "C:\hub\" and aFile "conf/app.ini?v=2" give the name
    ''' "app.ini", the full path "C:\hub\conf\app.ini" and the filePath "conf".
    ''' </summary>
    Public Function ReadFile(ByVal aFile As String, ByVal aRoot As String) As ConfigFile
        Dim mFI As ConfigFile

        Dim mFile As System.IO.FileStream
        Dim mFileName As String = ""
        Dim mFilePath As String = ""
        Dim mFileInfo As System.IO.FileInfo
        Dim hashCalc As MD5CryptoServiceProvider
        Dim hash As Byte()
        Try
            mFI = New ConfigFile

            ' An empty or blank name returns a default object with status 0 and raises no event.
            If aFile Is Nothing OrElse aFile.Length = 0 Then Return mFI
            aFile = aFile.Trim(" "c)
            If aFile.Length = 0 Then Return mFI
            ' Forward slashes become backslashes so URL-style names work as Windows paths, and any
            ' query text after a "?" is cut off. A "?" in the first position is left in place
            ' because the test is "> 0".
            aFile = aFile.Replace("/", "\")
            If aFile.IndexOf("?") > 0 Then aFile = aFile.Substring(0, aFile.IndexOf("?"))
            mFileName = System.IO.Path.GetFileName(aRoot & aFile)
            mFilePath = System.IO.Path.GetDirectoryName(aRoot & aFile)
            mFI.fileName = mFileName
            mFI.fullPath = aRoot & aFile
            ' When the directory is longer than the root, the part after the root is kept:
            ' "C:\hub\conf" minus the 7-character "C:\hub\" gives "conf". The Else test compares
            ' the same GetDirectoryName result with itself, so that branch stores the whole
            ' directory.
            If mFilePath.Length > aRoot.Length Then mFI.filePath = mFilePath.Substring(aRoot.Length, mFilePath.Length - aRoot.Length) _
                    Else If System.IO.Path.GetDirectoryName(aRoot & aFile) <> mFilePath Then mFI.filePath = "" Else mFI.filePath = mFilePath

            If IO.File.Exists(aRoot & aFile) Then
                mFileInfo = New System.IO.FileInfo(aRoot & aFile)
                hashCalc = New MD5CryptoServiceProvider

                ' FileInfo.Length is a Long. A file of 2 GB or more overflows the Integer
                ' property, so the outer Catch runs and the object comes back with status 0.
                mFI.fileSize = mFileInfo.Length
                mFI.fileDate = mFileInfo.LastWriteTime
                ' Status is set to 1 before hashing, so a file that exists but cannot be read
                ' still reports 1, with an empty fileMD5.
                mFI.fileStatus = 1

                Try
                    ' This constructor uses the default sharing mode, so opening fails when
                    ' another process has the file open for writing. The shared overloads avoid
                    ' this by passing FileShare.ReadWrite.
                    mFile = New System.IO.FileStream(aRoot & aFile, IO.FileMode.Open, IO.FileAccess.Read)
                    hash = hashCalc.ComputeHash(mFile)
                    mFI.fileMD5 = Convert.ToBase64String(hash)
                Catch exBFC As Exception
                    RaiseEvent MsgError(exBFC.Message)
                    ExceptionManager.Publish(exBFC)

                Finally
                    ' Closing in Finally releases the file handle whether or not hashing
                    ' succeeded.
                    If mFile Is Nothing = False Then mFile.Close()
                    mFile = Nothing
                End Try
                mFileInfo = Nothing
            Else
                ' Listeners get the missing path twice, once through MissingFile and once as a
                ' message.
                RaiseEvent MissingFile(aRoot & aFile)
                RaiseEvent MsgError("Can not locate file: " & aRoot & aFile)
                mFI.fileStatus = -1
            End If
        Catch ex As Exception
            RaiseEvent MsgError(ex.Message)
            ExceptionManager.Publish(ex)
        End Try
        Return mFI
    End Function
    ''' <summary>
    ''' Does the same work as ReadFile but is Shared, so it cannot raise events; every problem,
    ''' including a missing file, goes only to ExceptionManager.
    ''' </summary>
    Public Shared Function sReadFile(ByVal aFile As String, ByVal aRoot As String) As ConfigFile
        Dim mFI As ConfigFile

        Dim mFile As System.IO.FileStream
        Dim mFileName As String = ""
        Dim mFilePath As String = ""
        Dim mFileInfo As System.IO.FileInfo
        Dim hashCalc As MD5CryptoServiceProvider
        Dim hash As Byte()
        Try
            mFI = New ConfigFile

            If aFile Is Nothing OrElse aFile.Length = 0 Then Return mFI
            aFile = aFile.Trim(" "c)
            If aFile.Length = 0 Then Return mFI
            aFile = aFile.Replace("/", "\")
            If aFile.IndexOf("?") > 0 Then aFile = aFile.Substring(0, aFile.IndexOf("?"))
            mFileName = System.IO.Path.GetFileName(aRoot & aFile)
            mFilePath = System.IO.Path.GetDirectoryName(aRoot & aFile)
            mFI.fileName = mFileName
            mFI.fullPath = aRoot & aFile
            If mFilePath.Length > aRoot.Length Then mFI.filePath = mFilePath.Substring(aRoot.Length, mFilePath.Length - aRoot.Length) _
                    Else If System.IO.Path.GetDirectoryName(aRoot & aFile) <> mFilePath Then mFI.filePath = "" Else mFI.filePath = mFilePath

            If IO.File.Exists(aRoot & aFile) Then
                mFileInfo = New System.IO.FileInfo(aRoot & aFile)
                hashCalc = New MD5CryptoServiceProvider

                mFI.fileSize = mFileInfo.Length
                mFI.fileDate = mFileInfo.LastWriteTime
                mFI.fileStatus = 1

                Try
                    ' FileShare.ReadWrite lets the hash be read while another process still has
                    ' the file open for writing.
                    mFile = New System.IO.FileStream(aRoot & aFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                    If mFile Is Nothing = False Then
                        hash = hashCalc.ComputeHash(mFile)
                        mFI.fileMD5 = Convert.ToBase64String(hash)
                    End If
                Catch exBFC As Exception
                    ExceptionManager.Publish(exBFC)
                Finally
                    If mFile Is Nothing = False Then mFile.Close()
                    mFile = Nothing
                End Try
                mFileInfo = Nothing
            Else
                ExceptionManager.Publish(New Exception("Can not locate file: " & aRoot & aFile))
                mFI.fileStatus = -1
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
        End Try
        Return mFI
    End Function
    ''' <summary>
    ''' Takes one complete path and splits it itself. It returns a default object with status 0,
    ''' without publishing anything, when the path is Nothing or no file exists there.
    ''' </summary>
    Public Shared Function sReadFile(ByVal aFilename As String) As ConfigFile
        Dim mFI As ConfigFile

        Dim mFile As System.IO.FileStream
        Dim mCleanName As String = ""
        Dim mFullpath As String = ""
        Dim mFileName As String = ""
        Dim mFilePath As String = ""
        Dim mFileInfo As System.IO.FileInfo
        Dim hashCalc As MD5CryptoServiceProvider
        Dim hash As Byte()
        Try
            mFI = New ConfigFile
            ' Or evaluates both sides, and File.Exists returns False for Nothing, so a Nothing
            ' path also ends here.
            If aFilename Is Nothing Or Not System.IO.File.Exists(aFilename) Then Return mFI

            mCleanName = System.IO.Path.GetFileName(aFilename)
            ' The directory gets a trailing backslash so the cleaned name can be appended
            ' directly: "C:\hub\conf\app.ini" gives "C:\hub\conf\" plus "app.ini".
            mFullpath = System.IO.Path.GetDirectoryName(aFilename) & "\"
            If mCleanName Is Nothing OrElse mCleanName.Length = 0 Then Return mFI
            mCleanName = mCleanName.Trim(" "c)
            If mCleanName.Length = 0 Then Return mFI
            mCleanName = mCleanName.Replace("/", "\")
            If mCleanName.IndexOf("?") > 0 Then mCleanName = mCleanName.Substring(0, mCleanName.IndexOf("?"))
            mFileName = System.IO.Path.GetFileName(aFilename)
            mFilePath = System.IO.Path.GetDirectoryName(aFilename)
            mFI.fileName = mFileName
            mFI.fullPath = mFullpath & mCleanName
            ' mFilePath ("C:\hub\conf", 11 characters) is one character shorter than mFullpath
            ' ("C:\hub\conf\", 12), so the first branch is not taken and filePath receives the
            ' whole directory.
            If mFilePath.Length > mFullpath.Length Then mFI.filePath = mFilePath.Substring(mFullpath.Length, mFilePath.Length - mFullpath.Length) _
                    Else If System.IO.Path.GetDirectoryName(aFilename) <> mFilePath Then mFI.filePath = "" Else mFI.filePath = mFilePath

            ' Re-checks the rebuilt path, so status -1 is set only if the file disappears after
            ' the check at the start.
            If IO.File.Exists(mFI.fullPath) Then
                mFileInfo = New System.IO.FileInfo(mFI.fullPath)
                hashCalc = New MD5CryptoServiceProvider

                mFI.fileSize = mFileInfo.Length
                mFI.fileDate = mFileInfo.LastWriteTime
                mFI.fileStatus = 1

                Try
                    mFile = New System.IO.FileStream(mFI.fullPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                    If mFile Is Nothing = False Then
                        hash = hashCalc.ComputeHash(mFile)
                        mFI.fileMD5 = Convert.ToBase64String(hash)
                    End If
                Catch exBFC As Exception
                    ExceptionManager.Publish(exBFC)
                Finally
                    If mFile Is Nothing = False Then mFile.Close()
                    mFile = Nothing
                End Try
                mFileInfo = Nothing
            Else
                ExceptionManager.Publish(New Exception("Can not locate file: " & mFullpath & mCleanName))
                mFI.fileStatus = -1
            End If
        Catch ex As Exception
            ' Publishes the path being read first, so the original exception that follows can be
            ' traced to a file.
            ExceptionManager.Publish(New Exception("Error: " & mFullpath & mCleanName))
            ExceptionManager.Publish(ex)
        End Try
        Return mFI
    End Function

    Public Overloads Overrides Function ToString() As String
        Return _fullPath & " Version=" & _fileMaj & "." & _fileMin & "." & _fileRev & "." & _fileBld
    End Function
    ''' <summary>
    ''' Two objects are equal when both the full path and all four version parts match. Size, date,
    ''' status and hash are ignored, so a file changed on disk still equals its earlier snapshot.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal Obj As Object) As Boolean
        If IsNothing(Obj) = False AndAlso TypeOf Obj Is ConfigFile Then
            If CType(Obj, ConfigFile).fullPath = fullPath And _
                    CType(Obj, ConfigFile).fileMajor = fileMajor And _
                    CType(Obj, ConfigFile).fileMinor = fileMinor And _
                    CType(Obj, ConfigFile).fileRev = fileRev And _
                    CType(Obj, ConfigFile).fileBuild = fileBuild Then Return True
        End If
        Return False
    End Function

End Class
End Namespace
